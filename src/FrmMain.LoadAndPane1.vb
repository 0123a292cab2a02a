' Loads a folder of images into a working folder and shows one, two or four of them at a time,
' starting from the index in TextBox1 and laid out by gstrMode ("11" one, "21" side by side, "12"
' stacked, "22" a two-by-two grid). Dropping a file on PictureBox1 clears every picture box,
' empties the working folder, converts or copies the dropped file's folder into it, and shows the
' first image. The previous button steps that index back by the number of slots and shows the
' images again. PictureBox1 is filled in two steps: DispOneImagePic2 loads the file at full size
' into PictureBox2, then DispPic2toPic1 scales it into PictureBox1 and stores the scale in
' gsngRatioP1. The mouse handlers divide by that ratio to turn screen points into source pixels
' for the loupe and the rectangle selection.
Imports System.IO

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rectangle corners in source-image pixels: the pointer position divided by gsngRatioP1,
    ''' recorded on mouse down and mouse up when RadioButton1 is not checked.
    ''' </summary>
    Dim gintXposStart As Integer
    Dim gintYposStart As Integer
    Dim gintXposEnd As Integer
    Dim gintYposEnd As Integer
    Dim gintSaveNo As Integer

    Dim gstrLicense As String
    ''' <summary>
    ''' Display-to-source scale factors. Load sets all of them to 1.0, so the mouse handlers never
    ''' divide by zero before an image has been shown. DispPic2toPic1 replaces P1 with the fit
    ''' ratio.
    ''' </summary>
    Dim gsngRatioP1 As Single
    Dim gsngRatioP3 As Single
    Dim gsngRatioP4 As Single
    Dim gsngRatioP5 As Single

    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Button18 As System.Windows.Forms.Button

    Public Sub ListUpBmp()
    End Sub
    ''' <summary>
    ''' PictureBox2 holds the image at full pixel size; DispPic2toPic1 reads its Width and Height as
    ''' the source dimensions.
    ''' </summary>
    Public Sub DispOneImagePic2(ByVal pfileName As String)
        Dim strPathFile As String
        Dim fs As FileStream
        strPathFile = pfileName
        ' With an empty path the call returns before touching PictureBox2, so the box keeps its
        ' previous image.
        If Len(strPathFile) = 0 Then Exit Sub
        ' AutoSize makes the box match the image's pixel size, and the fit ratio in DispPic2toPic1
        ' depends on that.
        PictureBox2.SizeMode = PictureBoxSizeMode.AutoSize
        '読み取り専用で開き、Imageが使い続けるStreamはメモリに写してファイルは閉じる
        fs = New FileStream(strPathFile, FileMode.Open, FileAccess.Read)
        ' Image.FromStream needs its stream for as long as the image lives, so the memory stream
        ' is left open. Only the file is closed, which leaves it free to be deleted or overwritten
        ' by a later drop.
        Dim ms As New MemoryStream(New BinaryReader(fs).ReadBytes(fs.Length))
        fs.Close()
        ' The old image is disposed only after the new one is assigned, so the box never refers to
        ' a disposed image.
        Dim imgOld As Image = PictureBox2.Image
        PictureBox2.Image = Image.FromStream(ms)
        If Not imgOld Is Nothing Then imgOld.Dispose()
    End Sub
    ''' <summary>
    ''' Previous-page button, also raised by scrolling the wheel up over PictureBox1. It moves the
    ''' start index back by one page and rescans the working folder to show the page beginning
    ''' there.
    ''' </summary>
    Public Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim yosumi As Integer

        Dim yDw As Integer
        Dim xDw As Integer
        ' Display area: form width minus 160 and height minus 42. The offsets 146 and 3 used below
        ' are the left and top origin of that area.
        xDw = Me.Width - 160
        yDw = Me.Height - 42
        '枠を現在のレイアウトの大きさに戻してから表示する
        FrmMain_Resize(Me, e)

        ' The step equals the number of slots in the mode. In "22", index 7 goes back 4 to 3,
        ' while index 3 gives -1 and is clamped to 1.
        If gstrMode = "11" Then
            ' Appending "" before Val turns empty text into 0 instead of an error.
            yosumi = Val(TextBox1.Text & "") - 1
        ElseIf gstrMode = "21" Then
            yosumi = Val(TextBox1.Text & "") - 2
        ElseIf gstrMode = "12" Then
            yosumi = Val(TextBox1.Text & "") - 2
        ElseIf gstrMode = "22" Then
            yosumi = Val(TextBox1.Text & "") - 4
        End If
        ' If the mode matches none of the four branches, the result stays 0 and is clamped to 1,
        ' so the view jumps to the first image.
        If yosumi <= 0 Then
            yosumi = 1
        End If
        ' Writing the index back means the next previous or next step continues from here.
        TextBox1.Text = yosumi
        ' 前へボタン
        Dim intloop As Integer
        Dim intstartImg As Integer
        intloop = 1
        intstartImg = Val(TextBox1.Text & "")
        ' Only the display boxes are cleared. Slots whose index runs past the last image therefore
        ' stay empty instead of showing stale pictures.
        With PictureBox1
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With
        With PictureBox3
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With
        With PictureBox4
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With
        With PictureBox5
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        Dim strExt As String
        Dim dobj As DirectoryInfo
        dobj = New DirectoryInfo("C:\meldaria\bmpimage\")
        ' Indexes count image files only, in the order GetFiles returns them. The same order is
        ' used on drop, so an index names the same file in both handlers.
        For Each pobj As FileInfo In dobj.GetFiles()
            strExt = pobj.Extension
            ' The extension match is case-sensitive against two spellings. A mixed-case name such
            ' as ".Jpg" is skipped and does not take an index.
            If strExt = ".bmp" Or strExt = ".jpg" Or strExt = ".png" Or _
               strExt = ".BMP" Or strExt = ".JPG" Or strExt = ".PNG" Then
                If gstrMode = "11" Then
                    If intloop = intstartImg Then
                        Call DispOneImagePic2(pobj.FullName)
                        Call DispPic2toPic1(pobj.FullName)
                        Dim iw As Integer
                        Dim ih As Integer
                        iw = PictureBox1.Width
                        ih = PictureBox1.Height

                        ' Centres the image in the area. With a form 1000 wide, xDw is 840; an
                        ' image 600 wide gets Left 146 + 120 = 266. The Double result is rounded
                        ' when assigned to Left.
                        PictureBox1.Left = 146 + ((xDw - iw) / 2)
                        PictureBox1.Top = 3 + ((yDw - ih) / 2)
                    End If
                    intloop = intloop + 1
                ElseIf gstrMode = "21" Then
                    If intloop = intstartImg Then
                        Call DispOneImagePic2(pobj.FullName)
                        Call DispPic2toPic1(pobj.FullName)
                        Dim iw As Integer
                        Dim ih As Integer
                        iw = PictureBox1.Width
                        ih = PictureBox1.Height
                        ' In two-column modes each slot is half the area wide. The first image is
                        ' centred in the left half.
                        PictureBox1.Left = 146 + (((xDw / 2) - iw) / 2)
                        PictureBox1.Top = 3 + ((yDw - ih) / 2)
                    End If
                    If intloop = intstartImg + 1 Then
                        Call DispOneImagePic6(pobj.FullName)
                        Call DispPic6toPic3(pobj.FullName)
                        Dim iw As Integer
                        Dim ih As Integer
                        iw = PictureBox3.Width
                        ih = PictureBox3.Height
                        ' The second image is centred in the right half, shifted by xDw / 2.
                        PictureBox3.Left = 146 + (((xDw / 2) - iw) / 2 + (xDw / 2))
                        PictureBox3.Top = 3 + ((yDw - ih) / 2)
                    End If
                    intloop = intloop + 1
                ElseIf gstrMode = "12" Then
                    If intloop = intstartImg Then
                        Call DispOneImagePic2(pobj.FullName)
                        Call DispPic2toPic1(pobj.FullName)
                        Dim iw As Integer
                        Dim ih As Integer
                        iw = PictureBox1.Width
                        ih = PictureBox1.Height
                        PictureBox1.Left = 146 + ((xDw - iw) / 2)
                        ' In stacked mode each slot is half the area high. The first image is
                        ' centred in the top half and the second in the bottom half.
                        PictureBox1.Top = 3 + (((yDw / 2) - ih) / 2)
                    End If
                    If intloop = intstartImg + 1 Then
                        Call DispOneImagePic6(pobj.FullName)
                        Call DispPic6toPic3(pobj.FullName)
                        Dim iw As Integer
                        Dim ih As Integer
                        iw = PictureBox3.Width
                        ih = PictureBox3.Height
                        PictureBox3.Left = 146 + ((xDw - iw) / 2)
                        PictureBox3.Top = 3 + (((yDw / 2) - ih) / 2 + (yDw / 2))
                    End If
                    intloop = intloop + 1
                ElseIf gstrMode = "22" Then
                    If intloop = intstartImg Then
                        Call DispOneImagePic2(pobj.FullName)
                        Call DispPic2toPic1(pobj.FullName)
                        Dim iw As Integer
                        Dim ih As Integer
                        iw = PictureBox1.Width
                        ih = PictureBox1.Height
                        ' Grid mode fills the top-left, top-right, bottom-left and bottom-right
                        ' quadrants with indexes n to n+3.
                        PictureBox1.Left = 146 + (((xDw / 2) - iw) / 2)
                        PictureBox1.Top = 3 + (((yDw / 2) - ih) / 2)
                    End If
                    If intloop = intstartImg + 1 Then
                        Call DispOneImagePic6(pobj.FullName)
                        Call DispPic6toPic3(pobj.FullName)
                        Dim iw As Integer
                        Dim ih As Integer
                        iw = PictureBox3.Width
                        ih = PictureBox3.Height
                        PictureBox3.Left = 146 + (((xDw / 2) - iw) / 2 + (xDw / 2))
                        PictureBox3.Top = 3 + (((yDw / 2) - ih) / 2)
                    End If
                    If intloop = intstartImg + 2 Then
                        Call DispOneImagePic7(pobj.FullName)
                        Call DispPic7toPic4(pobj.FullName)
                        Dim iw As Integer
                        Dim ih As Integer
                        iw = PictureBox4.Width
                        ih = PictureBox4.Height
                        PictureBox4.Left = 146 + (((xDw / 2) - iw) / 2)
                        PictureBox4.Top = 3 + (((yDw / 2) - ih) / 2 + (yDw / 2))
                    End If
                    If intloop = intstartImg + 3 Then
                        Call DispOneImagePic8(pobj.FullName)
                        Call DispPic8toPic5(pobj.FullName)
                        Dim iw As Integer
                        Dim ih As Integer
                        iw = PictureBox5.Width
                        ih = PictureBox5.Height
                        PictureBox5.Left = 146 + (((xDw / 2) - iw) / 2 + (xDw / 2))
                        PictureBox5.Top = 3 + (((yDw / 2) - ih) / 2 + (yDw / 2))
                    End If
                    intloop = intloop + 1
                End If
            End If
        Next pobj

    End Sub
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub
    ''' <summary>
    ''' Only the first dropped path is used, and only its last four characters choose whether
    ''' anything happens. Every image and DICOM file in that file's folder is loaded, not only the
    ''' file that was dropped.
    ''' </summary>
    Private Sub PictureBox1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PictureBox1.DragDrop
        Dim objFileName() As String
        Dim ii As Integer
        Dim strDropExt As String
        objFileName = CType(e.Data.GetData(DataFormats.FileDrop), String())
        ' Taking exactly four characters matches three-letter extensions with their dot. Names
        ' such as ".jpeg" fall through the Select and the drop does nothing.
        strDropExt = objFileName(0).Substring(objFileName(0).Length - 4)
        Dim strFolder As String
        strFolder = ""
        Dim dobj As DirectoryInfo
        Dim i As Integer
        Dim j As Integer
        Dim strPath As String
        Dim strDropFile As String
        Dim strPathParts() As String
        Select Case strDropExt
            Case ".jpg", ".JPG", ".bmp", ".BMP", ".png", ".PNG", ".dcm", ".DCM"
                strDropFile = objFileName(0)
                ' The folder is rebuilt from every part except the file name, ending in a
                ' backslash. This is the form needed to compare it with the working folder string
                ' below. A path with no separator yields an empty folder and the drop is ignored.
                strPathParts = strDropFile.Split("\"c, "/"c)
                If strPathParts.GetLowerBound(0) < strPathParts.GetUpperBound(0) Then
                    For ii = strPathParts.GetLowerBound(0) To strPathParts.GetUpperBound(0) - 1
                        strFolder = strFolder & strPathParts(ii) & "\"
                    Next
                End If

                If Len(strFolder) = 0 Then Exit Sub

                ' Clears all eight boxes: the display boxes 1, 3, 4 and 5 and the source boxes 2,
                ' 6, 7 and 8.
                With PictureBox1
                    If Not .Image Is Nothing Then
                        .Image.Dispose()
                        .Image = Nothing
                    End If
                End With
                With PictureBox2
                    If Not .Image Is Nothing Then
                        .Image.Dispose()
                        .Image = Nothing
                    End If
                End With
                With PictureBox3
                    If Not .Image Is Nothing Then
                        .Image.Dispose()
                        .Image = Nothing
                    End If
                End With
                With PictureBox6
                    If Not .Image Is Nothing Then
                        .Image.Dispose()
                        .Image = Nothing
                    End If
                End With
                With PictureBox4
                    If Not .Image Is Nothing Then
                        .Image.Dispose()
                        .Image = Nothing
                    End If
                End With
                With PictureBox7
                    If Not .Image Is Nothing Then
                        .Image.Dispose()
                        .Image = Nothing
                    End If
                End With
                With PictureBox5
                    If Not .Image Is Nothing Then
                        .Image.Dispose()
                        .Image = Nothing
                    End If
                End With
                With PictureBox8
                    If Not .Image Is Nothing Then
                        .Image.Dispose()
                        .Image = Nothing
                    End If
                End With
                Call Button14.PerformClick()

                ' PictureBox1 is set to the full area before the first image is shown, so the fit
                ' ratio is computed against the whole display.
                PictureBox1.Width = Me.Width - 160
                PictureBox1.Height = Me.Height - 30

                TextBox1.Text = "0"
                TextBox2.Text = "0"
                TextBox3.Text = ""
                TextBox4.Text = ""

                ' A new folder always opens in single-image mode.
                gstrMode = "11"

                strPath = "C:\meldaria\bmpimage"
                Directory.CreateDirectory(strPath & "\")
                ' When the drop comes from the working folder itself, its files are the source and
                ' are not deleted.
                If strFolder = "C:\meldaria\bmpimage\" Then
                Else
                    Call DeleteFiles("C:\meldaria\bmpimage")
                End If
                If Len(strFolder) < 2 Then Exit Sub
                ' Clears the table that DispPic2toPic1 searches for the file's text rows, so rows
                ' from an earlier folder cannot match.
                For i = 1 To 1200
                    For j = 1 To 200
                        gstrPatZoku(i, j) = ""
                    Next
                Next
                gintImageCnt = 1
                Dim intFileCnt As Integer
                ' TextBox2 briefly shows the count of every file in the folder. It is replaced by
                ' the count of images loaded once the loop ends.
                intFileCnt = Directory.GetFiles(strFolder).Length
                TextBox2.Text = intFileCnt
                Label2.Text = "読込中"
                Dim intCnt As Integer
                intCnt = 0

                dobj = New DirectoryInfo(strFolder)

                Dim strFileExt As String
                For Each pobj As FileInfo In dobj.GetFiles()
                    strFileExt = pobj.Extension
                    ' DICOM files go through ConvDcmToBmp, and only these raise gintImageCnt.
                    ' Other images are copied in, overwriting any file of the same name. Files
                    ' with other extensions are not counted.
                    If strFileExt = ".dcm" Or strFileExt = ".DCM" Then
                        Call ConvDcmToBmp(pobj.FullName, pobj.Name)
                        intCnt = intCnt + 1
                        gintImageCnt = gintImageCnt + 1
                    ElseIf strFileExt = ".bmp" Or strFileExt = ".jpg" Or strFileExt = ".png" Or _
                           strFileExt = ".BMP" Or strFileExt = ".JPG" Or strFileExt = ".PNG" Then
                        If strFolder = "C:\meldaria\bmpimage\" Then
                        Else
                            File.Copy(pobj.FullName, "C:\meldaria\bmpimage\" & pobj.Name, True)
                        End If
                        intCnt = intCnt + 1
                    End If
                    TextBox1.Text = intCnt
                    ' Lets the form repaint so the running count in TextBox1 is visible while
                    ' loading.
                    Application.DoEvents()
                Next pobj

                Label2.Text = "表示No"
                ' With no images loaded the start index is 0. Index counting starts at 1, so
                ' nothing is shown.
                If intCnt >= 1 Then
                    TextBox1.Text = "1"
                Else
                    TextBox1.Text = "0"
                End If
                TextBox2.Text = intCnt
                Dim intloop As Integer
                Dim intstartImg As Integer
                intloop = 1
                intstartImg = Val(TextBox1.Text & "")

                Dim strBmpExt As String
                Dim dobj3 As DirectoryInfo
                dobj3 = New DirectoryInfo("C:\meldaria\bmpimage\")
                ' Same selection as the previous button, but without repositioning. Because the
                ' mode was just set to "11", only the first branch can run here.
                For Each pobj3 As FileInfo In dobj3.GetFiles()
                    strBmpExt = pobj3.Extension
                    If strBmpExt = ".bmp" Or strBmpExt = ".jpg" Or strBmpExt = ".png" Or _
                       strBmpExt = ".BMP" Or strBmpExt = ".JPG" Or strBmpExt = ".PNG" Then
                        If gstrMode = "11" Then
                            If intloop = intstartImg Then
                                Call DispOneImagePic2(pobj3.FullName)
                                Call DispPic2toPic1(pobj3.FullName)
                            End If
                            intloop = intloop + 1
                        ElseIf gstrMode = "21" Then
                            If intloop = intstartImg Then
                                Call DispOneImagePic2(pobj3.FullName)
                                Call DispPic2toPic1(pobj3.FullName)
                            End If
                            If intloop = intstartImg + 1 Then
                                Call DispOneImagePic6(pobj3.FullName)
                                Call DispPic6toPic3(pobj3.FullName)
                            End If
                            intloop = intloop + 1
                        ElseIf gstrMode = "12" Then
                            If intloop = intstartImg Then
                                Call DispOneImagePic2(pobj3.FullName)
                                Call DispPic2toPic1(pobj3.FullName)
                            End If
                            If intloop = intstartImg + 1 Then
                                Call DispOneImagePic6(pobj3.FullName)
                                Call DispPic6toPic3(pobj3.FullName)
                            End If
                            intloop = intloop + 1
                        ElseIf gstrMode = "22" Then
                            If intloop = intstartImg Then
                                Call DispOneImagePic2(pobj3.FullName)
                                Call DispPic2toPic1(pobj3.FullName)
                            End If
                            If intloop = intstartImg + 1 Then
                                Call DispOneImagePic6(pobj3.FullName)
                                Call DispPic6toPic3(pobj3.FullName)
                            End If
                            If intloop = intstartImg + 2 Then
                                Call DispOneImagePic7(pobj3.FullName)
                                Call DispPic7toPic4(pobj3.FullName)
                            End If
                            If intloop = intstartImg + 3 Then
                                Call DispOneImagePic8(pobj3.FullName)
                                Call DispPic8toPic5(pobj3.FullName)
                            End If
                            intloop = intloop + 1
                        End If
                    End If
                Next pobj3
        End Select
    End Sub
    ''' <summary>
    ''' Setting Copy for file drops is what allows the DragDrop handler to fire. Any other data is
    ''' refused.
    ''' </summary>
    Private Sub PictureBox1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PictureBox1.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    ''' <summary>
    ''' Right clicks are handled on mouse up. In loupe mode (RadioButton1) this shows a 512 by 512
    ''' crop of the full-size source centred on the pointer; otherwise it records the selection
    ''' start.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Exit Sub
        End If

        If RadioButton1.Checked = True Then
            With PictureBox2
                If .Image Is Nothing Then Exit Sub
            End With
            Dim xX As Integer
            Dim yY As Integer
            ' Maps the pointer to source pixels. With a ratio of 0.5, a click at (100, 80) becomes
            ' (200, 160), and the crop rectangle starts at (-56, -96).
            xX = e.X / gsngRatioP1
            yY = e.Y / gsngRatioP1

            PictureBox9.Visible = True
            ' Offsetting by 256 centres the loupe box on the pointer. Because it shows source
            ' pixels one to one, it magnifies by 1 / gsngRatioP1.
            PictureBox9.Top = PictureBox1.Top + e.Y - 256
            PictureBox9.Left = PictureBox1.Left + e.X - 256

            Dim R As Rectangle = New Rectangle(xX - 256, yY - 256, 512, 512)
            ' The crop is drawn from a copy of the source image, and the copy is disposed once
            ' drawn.
            Dim bm As New Bitmap(PictureBox2.Image)
            With PictureBox9
                If Not .Image Is Nothing Then .Image.Dispose()
                .Image = New Bitmap(512, 512)
                .SizeMode = PictureBoxSizeMode.AutoSize
                Dim g As Graphics = Graphics.FromImage(.Image)
                g.DrawImage(bm, 0, 0, R, GraphicsUnit.Pixel)
                bm.Dispose()
                g.Dispose()
                PictureBox9.BringToFront()
            End With
        Else
            gintXposStart = e.X / gsngRatioP1
            gintYposStart = e.Y / gsngRatioP1
        End If
    End Sub
    ''' <summary>
    ''' A right click passes "Pic01" to DrawPrintImage and CopyFilesTotempimage. In loupe mode the
    ''' loupe is hidden. Otherwise the end point completes the rectangle started on mouse down and
    ''' is handed to DrawSquerePrintImage.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Call DrawPrintImage("Pic01")
            Call CopyFilesTotempimage("Pic01")
        ElseIf RadioButton1.Checked = True Then
            PictureBox9.Visible = False
        Else
            gintXposEnd = e.X / gsngRatioP1
            gintYposEnd = e.Y / gsngRatioP1

            Call DrawSquerePrintImage("Pic01")
        End If
    End Sub
    ''' <summary>
    ''' Wheel up pages back through Button3. Any other delta, including zero, pages forward through
    ''' Button4.
    ''' </summary>
    Private Sub PictureBox1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseWheel
        If e.Delta > 0 Then
            Button3.PerformClick()
        Else
            Button4.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' Startup: applies the trial check, loads the tag table and list views, then resets the index,
    ''' mode, ratios and title.
    ''' </summary>
    Private Sub FrmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strLimitDate As String
        Dim strTitle As String
        Dim strToday As String
        strLimitDate = "20160330"
        strToday = Format(Today, "yyyyMMdd")
        ' Both strings are fixed-width year, month and day digits, so string order matches date
        ' order. Close does not leave this method, so the rest of Load still runs before the form
        ' closes.
        If strToday > strLimitDate Then
            MessageBox.Show("試用期限がきました。")
            Button18.Visible = False
            Me.Close()
        End If
        ' Slices the limit string into year, month and day, joined by slashes, for the title.
        strTitle = "  試用期限：" & GetLeftString(strLimitDate, 4) & "/" & Mid(strLimitDate, 5, 2) & "/" & GetRightString(strLimitDate, 2)

        Call PathSet()
        Call TagSet()
        Call TableSet()

        Call OnInisetLV01()
        Call OnInisetLV02()

        TextBox1.Text = "0"
        TextBox2.Text = "0"

        gstrMode = "11"

        gsngRatioP1 = 1.0
        gsngRatioP3 = 1.0
        gsngRatioP4 = 1.0
        gsngRatioP5 = 1.0

        gintSaveNo = 1

        TextBox7.Text = "SELECTIMG"
        ' The form starts in loupe mode, so a left press shows the magnifier instead of starting a
        ' rectangle.
        RadioButton1.Checked = True
        ' Without AllowDrop, the drag handlers on PictureBox1 never fire.
        PictureBox1.AllowDrop = True

        ' "00" gives the evaluation title and leaves the license controls visible. Any other value
        ' shows the trial-limit title and hides them.
        If gstrLicense = "00" Then
            Me.Text = "Dicom Bmp画像表示　( 評価版；ライセンスを購入して下さい )"
        Else
            Me.Text = "Dicom Bmp画像表示" & strTitle
            Label6.Visible = False
            TextBox5.Visible = False
            Button9.Visible = False
        End If

        LinkLabel1.Text = "www.imagevendor.example"
        LinkLabel1.Links.Add(0, LinkLabel1.Text.Length, "http://www.imagevendor.example/")
    End Sub
    ''' <summary>
    ''' Reads DicomTag.dat from the startup folder, one comma-separated entry per line. Fields 1, 4
    ''' and 5 become the tag code, name and VR, so each line needs at least six fields. Every slot
    ''' after the last line, up to index 2000, gets the placeholder "99999999", "XX", "NONE".
    ''' </summary>
    Public Sub TagSet()
        Dim intCnt As Integer
        Dim intFileNo As Integer
        Dim intLoop As Integer
        Dim strItem() As String
        Dim strPath As String = Application.StartupPath
        Dim strFile As String = "DicomTag.dat"
        Dim strPathFile As String = strPath & "\" & strFile
        intFileNo = FreeFile()
        FileOpen(intFileNo, strPathFile, OpenMode.Input)
        intCnt = 0
        Dim strLine As String
        Do While Not EOF(intFileNo)
            strLine = LineInput(intFileNo)
            strItem = Split(strLine, ",")
            TagItem(intCnt).TagCode = strItem(1)
            TagItem(intCnt).TagName = strItem(4)
            TagItem(intCnt).TagVR = strItem(5)
            intCnt = intCnt + 1
        Loop
        FileClose(intFileNo)
        For intLoop = intCnt To 2000
            TagItem(intLoop).TagCode = "99999999"
            TagItem(intLoop).TagVR = "XX"
            TagItem(intLoop).TagName = "NONE"
        Next
    End Sub
    ''' <summary>
    ''' A single wide details column holds each tag line.
    ''' </summary>
    Private Sub OnInisetLV01()
        With ListView1
            .View = View.Details
            .Columns.Add("TagData", 600, HorizontalAlignment.Left)
        End With
    End Sub
    ''' <summary>
    ''' Deletes only the files directly inside the folder. Subfolders and their contents are left in
    ''' place.
    ''' </summary>
    Public Sub DeleteFiles(ByVal pstrFolder As String)
        Dim dobj As DirectoryInfo = New DirectoryInfo(pstrFolder & "\")
        For Each pobj As FileInfo In dobj.GetFiles()
            File.Delete(pobj.FullName)
        Next pobj
    End Sub
    ''' <summary>
    ''' Scales PictureBox2's image to fit PictureBox1's current size and records the scale in
    ''' gsngRatioP1. It also fills TextBox3, TextBox4 and ListView2 from the gstrPatZoku row whose
    ''' first column is the given path. If PictureBox2 is empty, nothing changes.
    ''' </summary>
    Public Sub DispPic2toPic1(ByVal pstrPathFile As String)
        Dim g As Graphics
        Dim i As Integer
        Dim lngH1 As Long
        Dim lngH2 As Long
        Dim lngW1 As Long
        Dim lngW2 As Long
        Dim j As Integer
        Dim sngRatio As Single
        Dim sngRatioH As Single
        Dim sngRatioW As Single
        Dim strData(10) As String
        With PictureBox2
            If .Image Is Nothing Then Exit Sub
        End With
        ' PictureBox1's current size is the target. Because the box is resized below, callers
        ' restore it first (the resize call in Button3, the explicit size on drop).
        lngW1 = PictureBox1.Width
        lngH1 = PictureBox1.Height
        lngW2 = PictureBox2.Width
        lngH2 = PictureBox2.Height
        sngRatioW = CSng(lngW1) / CSng(lngW2)
        sngRatioH = CSng(lngH1) / CSng(lngH2)
        sngRatio = sngRatioW
        ' Takes the smaller of the two ratios so the whole image fits. For a 1024 by 512 image in
        ' 840 by 700, the ratios are 0.82 and 1.37; 0.82 is chosen, giving 840 by 420.
        If sngRatioW >= sngRatioH Then
            sngRatio = sngRatioH
        End If
        gsngRatioP1 = sngRatio
        strData(1) = ""
        strData(2) = ""
        ListView2.Items.Clear()
        ' The list is hidden while rows are added and shown again afterwards, even when no row
        ' matched.
        ListView2.Visible = False
        For i = 1 To 1200
            If gstrPatZoku(i, 1) = pstrPathFile Then
                strData(1) = gstrPatZoku(i, 2)
                strData(2) = gstrPatZoku(i, 3)
                ' Columns 2 and 3 go into the text boxes and also appear in the list, together
                ' with every later non-empty column up to 100. With no matching row the text boxes
                ' are blanked and the list stays empty.
                For j = 2 To 100
                    If Len(gstrPatZoku(i, j)) >= 1 Then
                        ListView2.Items.Add(gstrPatZoku(i, j), 0)
                    End If
                Next
                Exit For
            End If
        Next
        ListView2.Visible = True
        TextBox3.Text = strData(1)
        TextBox4.Text = strData(2)
        With PictureBox1
            .SizeMode = PictureBoxSizeMode.StretchImage
            .Size = New Size(CInt(lngW2 * sngRatio), CInt(lngH2 * sngRatio))
            ' A new bitmap of the scaled size replaces the image without disposing the old one.
            ' Both callers clear PictureBox1's image before calling.
            .Image = New Bitmap(.Width, .Height)
            g = Graphics.FromImage(.Image)
            With g
                .Clear(BackColor)
                .ResetTransform()
            End With
            ' The transform scales the source, drawn at its own pixel size, to exactly fill the
            ' new bitmap.
            g.ScaleTransform(sngRatio, sngRatio)
            g.DrawImage(PictureBox2.Image, 0, 0, PictureBox2.Width, PictureBox2.Height)
            g.Dispose()
            .Refresh()
        End With
    End Sub
End Class
