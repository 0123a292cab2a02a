' Manages a print layout on the main form. DrawPrintImage copies the image from one of four source
' boxes (PictureBox2, 6, 7 or 8) into the first empty staging box, checking PictureBox18 through
' PictureBox25 in that order. It then calls the matching DispPic routine, which shrinks that
' staging image into its paired layout box (18→10 up to 25→17) with one uniform ratio. Button14
' empties all sixteen boxes, and the three print buttons differ only in the count string they
' store in gstrPrintKomaCnt before printing on A4 portrait. Button17 creates the temp image folder
' and toggles Panel1, and Button15 copies that folder's files to a folder the user picks.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Microsoft.Win32

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds a zero-padded two-character count ("02", "03" or "08") set just before
    ''' PrintDocument1.Print. It is a form field rather than a local so the value is still there
    ''' while the print runs.
    ''' </summary>
    Dim gstrPrintKomaCnt As String
    ''' <summary>
    ''' Layout boxes 17 down to 10. Each one is filled only by the DispPic routine for its paired
    ''' staging box and shows a shrunk copy of that box's image.
    ''' </summary>
    Friend WithEvents PictureBox17 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox16 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox15 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox14 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox13 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox11 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Staging boxes 25 down to 18. DrawPrintImage treats a box whose Image is Nothing as free and
    ''' fills them in order starting at 18. Each is set to AutoSize, so its Width and Height become
    ''' the size of the copied bitmap.
    ''' </summary>
    Friend WithEvents PictureBox25 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox24 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox23 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox22 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox21 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox20 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox19 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox18 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Each print button sets the printer name, paper size and orientation on this document before
    ''' calling Print.
    ''' </summary>
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument


    ''' <summary>
    ''' Copies every top-level file in C:\meldaria\tempimage into a new subfolder under the folder
    ''' the user picks. The subfolder is named by TextBox7, or "SELECTIMG" when that box is empty.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        '選択した画像をコピー
        Dim strFname As String = "SELECTIMG"
        ' Appending "" turns a Nothing Text into an empty string. Any text of length one or more,
        ' even a single space, becomes the folder name.
        If Len(TextBox7.Text & "") >= 1 Then strFname = TextBox7.Text & ""
        Dim strRegPath As String = ""
        Dim fdlg As New FolderBrowserDialog

        ' The dialog opens at the C: drive root, and the user cannot create new folders from it.
        fdlg.SelectedPath = "c:\"                   '初期表示するフォルダを指定する
        fdlg.ShowNewFolderButton = False            '新しいフォルダを作成するボタンを表示しない

        fdlg.Description = "下記から画像の保存先フォルダを選択して下さい。" & vbCrLf & vbCrLf & _
        "保存先の下に" & strFname & "のフォルダーを作成して保存します。"

        If fdlg.ShowDialog() = DialogResult.OK Then
            ' The trailing backslash lets fi.Name be appended directly. For example, D:\out with
            ' TextBox7 "A1" and a file x.jpg gives D:\out\A1\x.jpg.
            strRegPath = fdlg.SelectedPath & "\" & strFname & "\"
            ' CreateDirectory does nothing when the folder already exists, so saving twice under
            ' the same name reuses and refills the folder.
            System.IO.Directory.CreateDirectory(strRegPath)

            'コピー元のDirectoryInfoオブジェクトを作成する
            Dim diSrc As New System.IO.DirectoryInfo("C:\meldaria\tempimage\")
            ' The source folder is created by Button17. If it does not exist, GetFiles throws
            ' DirectoryNotFoundException.
            Dim fi As System.IO.FileInfo
            ' GetFiles returns only files directly in the folder, so subfolders are not copied.
            ' The True argument replaces a file of the same name in the destination.
            For Each fi In diSrc.GetFiles()
                'ファイルをコピーする（上書きを許可する）
                fi.CopyTo(strRegPath & fi.Name, True)
            Next fi

            ' The message shows the full destination path, including the trailing backslash.
            MsgBox(strRegPath & "に選択した画像を保存しました。")
        End If

    End Sub

    ''' <summary>
    ''' Shows or hides Panel1 on each click, and first makes sure the temp image folder that
    ''' Button15 copies from exists.
    ''' </summary>
    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click

        'ファイルコピー用フォルダ作成c:\meldaria\tempimage
        Dim strCopyPath As String = "C:\meldaria\tempimage"
        ' This runs on every click, showing or hiding. It is harmless when the folder is already
        ' there.
        System.IO.Directory.CreateDirectory(strCopyPath & "\")

        ' When showing the panel, BringToFront comes first so the panel draws above any controls
        ' that overlap it.
        If Panel1.Visible = False Then
            Panel1.BringToFront()
            Panel1.Visible = True
        Else
            Panel1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Sets up ListView2 as a details view with one 1000-pixel column, so each item shows as one
    ''' wide text row. Calling this again would add a second column.
    ''' </summary>
    Private Sub OnInisetLV02()
        'ListView(この情報一覧)の初期設定
        With ListView2
            .View = View.Details
            .Columns.Add("TagData", 1000, HorizontalAlignment.Left)
        End With

    End Sub

    ''' <summary>
    ''' Disposes and clears the images in all sixteen boxes, layout 10–17 first and then staging
    ''' 18–25. Setting Image to Nothing matters because DrawPrintImage looks for the first staging
    ''' box whose Image is Nothing. After this, the next placement starts again at PictureBox18.
    ''' </summary>
    Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click

        With PictureBox10
            If Not .Image Is Nothing Then
                ' Dispose frees the bitmap's GDI+ memory. This matters because every
                ' DrawPrintImage and DispPic call creates a new Bitmap.
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        With PictureBox11
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        With PictureBox12
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        With PictureBox13
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        With PictureBox14
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        With PictureBox15
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        With PictureBox16
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        With PictureBox17
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        ' From here on the staging boxes are cleared. Once PictureBox18 is empty, the next
        ' DrawPrintImage call targets it again.
        With PictureBox18
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        With PictureBox19
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        With PictureBox20
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        With PictureBox21
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        With PictureBox22
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        With PictureBox23
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        With PictureBox24
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        With PictureBox25
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With
    End Sub

    ''' <summary>
    ''' Prints using count "02". Form2 is shown modally and disposed, then gstrPrintMode is read.
    ''' The value "NG" cancels the print.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        '****************************************************
        '印刷モード選択と印刷実行
        '****************************************************

        Dim frmPrtMode As New Form2
        frmPrtMode.ShowDialog(Me)
        frmPrtMode.Dispose()

        If gstrPrintMode = "NG" Then Exit Sub
        Dim myPaperKind As System.Drawing.Printing.PaperKind
        ' A printer name of two characters or fewer is treated as no printer chosen. Len returns 0
        ' for Nothing, so an unset name also stops here.
        If Len(gstrPriterName) <= 2 Then
            MsgBox("プリンターを選択して下さい。")
            Exit Sub
        Else
            ' This count string is the only thing that differs between Button10, Button12 and
            ' Button13.
            gstrPrintKomaCnt = "02"
            PrintDocument1.PrinterSettings.PrinterName = gstrPriterName
            myPaperKind = System.Drawing.Printing.PaperKind.A4
            'プリンターの用紙からA4を選ぶ
            For Each myPaperSize As System.Drawing.Printing.PaperSize In PrintDocument1.PrinterSettings.PaperSizes
                If myPaperSize.Kind = myPaperKind Then PrintDocument1.DefaultPageSettings.PaperSize = myPaperSize
            Next
            ' Portrait is set explicitly so the orientation is the same whatever the printer's
            ' default is.
            PrintDocument1.DefaultPageSettings.Landscape = False
            ' Print raises the document's page events with the settings above.
            PrintDocument1.Print()
        End If

    End Sub

    ''' <summary>
    ''' Same flow as Button10: mode dialog, "NG" check, printer-name check, A4 portrait. The stored
    ''' count is "03".
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        '****************************************************
        '印刷モード選択と印刷実行
        '****************************************************

        Dim frmPrtMode As New Form2
        frmPrtMode.ShowDialog(Me)
        frmPrtMode.Dispose()

        If gstrPrintMode = "NG" Then Exit Sub
        Dim myPaperKind As System.Drawing.Printing.PaperKind
        If Len(gstrPriterName) <= 2 Then
            MsgBox("プリンターを選択して下さい。")
            Exit Sub
        Else
            ' "03" is stored here. It is the only value that differs from Button10.
            gstrPrintKomaCnt = "03"
            PrintDocument1.PrinterSettings.PrinterName = gstrPriterName
            myPaperKind = System.Drawing.Printing.PaperKind.A4
            'プリンターの用紙からA4を選ぶ
            For Each myPaperSize As System.Drawing.Printing.PaperSize In PrintDocument1.PrinterSettings.PaperSizes
                If myPaperSize.Kind = myPaperKind Then PrintDocument1.DefaultPageSettings.PaperSize = myPaperSize
            Next
            PrintDocument1.DefaultPageSettings.Landscape = False
            PrintDocument1.Print()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as Button10 and Button12. The stored count is "08".
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        '****************************************************
        '印刷モード選択と印刷実行
        '****************************************************

        Dim frmPrtMode As New Form2
        frmPrtMode.ShowDialog(Me)
        frmPrtMode.Dispose()

        If gstrPrintMode = "NG" Then Exit Sub
        Dim myPaperKind As System.Drawing.Printing.PaperKind
        If Len(gstrPriterName) <= 2 Then
            MsgBox("プリンターを選択して下さい。")
            Exit Sub
        Else
            ' "08" is stored here, and it stays in gstrPrintKomaCnt until another print button
            ' overwrites it.
            gstrPrintKomaCnt = "08"
            PrintDocument1.PrinterSettings.PrinterName = gstrPriterName
            myPaperKind = System.Drawing.Printing.PaperKind.A4
            'プリンターの用紙からA4を選ぶ
            For Each myPaperSize As System.Drawing.Printing.PaperSize In PrintDocument1.PrinterSettings.PaperSizes
                If myPaperSize.Kind = myPaperKind Then PrintDocument1.DefaultPageSettings.PaperSize = myPaperSize
            Next
            PrintDocument1.DefaultPageSettings.Landscape = False
            PrintDocument1.Print()
        End If


    End Sub

    ''' <summary>
    ''' ドラッグ＆ドロップ感覚を再現
    ''' </summary>
    ''' <param name="pstrPicNo">対象のピクチャー2,6,7,8番の内のNO</param>
    Sub DrawPrintImage(ByVal pstrPicNo As String)

        '印刷配置10,11,12,13,14,15,16,17のどれかのイメージが
        'もしデフォルトならば
        'ドラッグされた引数の情報を格納後
        'DispPic18toPic10で印刷プレビュー画像をならべる

        Dim myBitmap As System.Drawing.Bitmap
        Dim bmpG As System.Drawing.Graphics
        Dim PicHeight As Integer, PicWidth As Integer
        Dim rc As System.Drawing.Rectangle

        ' PictureBox2 must hold an image even when another source is requested. If it is empty,
        ' the routine returns before looking at pstrPicNo.
        With PictureBox2
            If .Image Is Nothing Then Exit Sub
        End With
        With PictureBox2
            ' PictureBox2's control size and image are the defaults. Any pstrPicNo not matched by
            ' the Select Case, including "Pic02", is placed from PictureBox2.
            PicWidth = .Width
            PicHeight = .Height
        End With

        myBitmap = New System.Drawing.Bitmap(PictureBox2.Image)

        ' Only "Pic01", "Pic03", "Pic04" and "Pic05" are recognised, mapping to boxes 2, 6, 7 and
        ' 8. The "Pic01" branch repeats the default values already loaded.
        Select Case pstrPicNo
            '2:左上
            Case "Pic01"
                With PictureBox2
                    If .Image Is Nothing Then Exit Sub
                End With
                With PictureBox2
                    PicWidth = .Width
                    PicHeight = .Height
                End With
                myBitmap = New System.Drawing.Bitmap(PictureBox2.Image)
                '6:左下
            Case "Pic03"
                ' An empty chosen source ends the call without touching any staging box.
                With PictureBox6
                    If .Image Is Nothing Then Exit Sub
                End With
                ' The size comes from the control, not the image. It sets both the staging bitmap
                ' size and the area copied.
                With PictureBox6
                    PicWidth = .Width
                    PicHeight = .Height
                End With
                myBitmap = New System.Drawing.Bitmap(PictureBox6.Image)
                '7:右上
            Case "Pic04"
                With PictureBox7
                    If .Image Is Nothing Then Exit Sub
                End With
                With PictureBox7
                    PicWidth = .Width
                    PicHeight = .Height
                End With
                myBitmap = New System.Drawing.Bitmap(PictureBox7.Image)
                '8:右下
            Case "Pic05"
                With PictureBox8
                    If .Image Is Nothing Then Exit Sub
                End With
                With PictureBox8
                    PicWidth = .Width
                    PicHeight = .Height
                End With
                myBitmap = New System.Drawing.Bitmap(PictureBox8.Image)
        End Select

        ' The source rectangle starts at the top-left corner (0,0). Its size is the control's size,
        ' not the image's.
        rc = New System.Drawing.Rectangle(0, 0, PicWidth, PicHeight)

        ' Only the first empty staging box, checked in order 18 to 25, receives the copy. When all
        ' eight already hold images, nothing is drawn or placed.
        If PictureBox18.Image Is Nothing Then
            With PictureBox18
                ' A new blank bitmap the size of the source control is made. AutoSize makes
                ' PictureBox18 take exactly PicWidth by PicHeight, and DispPic18toPic10 then reads
                ' those as the drawn size.
                .Image = New System.Drawing.Bitmap(PicWidth, PicHeight)
                .SizeMode = PictureBoxSizeMode.AutoSize
                bmpG = System.Drawing.Graphics.FromImage(.Image)
            End With
            ' Copies the top-left rc area of the source image at one-to-one pixel scale. For
            ' example, a 400x300 control holding an 800x600 image copies only the top-left 400x300
            ' pixels. A smaller image leaves the rest of the new bitmap transparent.
            bmpG.DrawImage(myBitmap, 0, 0, rc, System.Drawing.GraphicsUnit.Pixel)

            ' The working bitmap and Graphics are released before the layout step, which reads
            ' PictureBox18.Image and not myBitmap.
            myBitmap.Dispose()
            bmpG.Dispose()
            ' Passes the freshly filled staging box on to be shrunk into layout box 10.
            DispPic18toPic10()

        ElseIf PictureBox19.Image Is Nothing Then
            ' Second slot, used only while 18 is occupied. It follows the same steps, paired with
            ' layout box 11.
            With PictureBox19
                .Image = New System.Drawing.Bitmap(PicWidth, PicHeight)
                .SizeMode = PictureBoxSizeMode.AutoSize
                bmpG = System.Drawing.Graphics.FromImage(.Image)
            End With
            bmpG.DrawImage(myBitmap, 0, 0, rc, System.Drawing.GraphicsUnit.Pixel)

            myBitmap.Dispose()
            bmpG.Dispose()
            DispPic19toPic11()

        ElseIf PictureBox20.Image Is Nothing Then
            ' Third slot, paired with layout box 12.
            With PictureBox20
                .Image = New System.Drawing.Bitmap(PicWidth, PicHeight)
                .SizeMode = PictureBoxSizeMode.AutoSize
                bmpG = System.Drawing.Graphics.FromImage(.Image)
            End With
            bmpG.DrawImage(myBitmap, 0, 0, rc, System.Drawing.GraphicsUnit.Pixel)

            myBitmap.Dispose()
            bmpG.Dispose()
            DispPic20toPic12()

        ElseIf PictureBox21.Image Is Nothing Then
            ' Fourth slot, paired with layout box 13.
            With PictureBox21
                .Image = New System.Drawing.Bitmap(PicWidth, PicHeight)
                .SizeMode = PictureBoxSizeMode.AutoSize
                bmpG = System.Drawing.Graphics.FromImage(.Image)
            End With
            bmpG.DrawImage(myBitmap, 0, 0, rc, System.Drawing.GraphicsUnit.Pixel)

            myBitmap.Dispose()
            bmpG.Dispose()
            DispPic21toPic13()

        ElseIf PictureBox22.Image Is Nothing Then
            ' Fifth slot, paired with layout box 14.
            With PictureBox22
                .Image = New System.Drawing.Bitmap(PicWidth, PicHeight)
                .SizeMode = PictureBoxSizeMode.AutoSize
                bmpG = System.Drawing.Graphics.FromImage(.Image)
            End With
            bmpG.DrawImage(myBitmap, 0, 0, rc, System.Drawing.GraphicsUnit.Pixel)

            myBitmap.Dispose()
            bmpG.Dispose()
            DispPic22toPic14()

        ElseIf PictureBox23.Image Is Nothing Then
            ' Sixth slot, paired with layout box 15.
            With PictureBox23
                .Image = New System.Drawing.Bitmap(PicWidth, PicHeight)
                .SizeMode = PictureBoxSizeMode.AutoSize
                bmpG = System.Drawing.Graphics.FromImage(.Image)
            End With
            bmpG.DrawImage(myBitmap, 0, 0, rc, System.Drawing.GraphicsUnit.Pixel)

            myBitmap.Dispose()
            bmpG.Dispose()
            DispPic23toPic15()

        ElseIf PictureBox24.Image Is Nothing Then
            ' Seventh slot, paired with layout box 16.
            With PictureBox24
                .Image = New System.Drawing.Bitmap(PicWidth, PicHeight)
                .SizeMode = PictureBoxSizeMode.AutoSize
                bmpG = System.Drawing.Graphics.FromImage(.Image)
            End With
            bmpG.DrawImage(myBitmap, 0, 0, rc, System.Drawing.GraphicsUnit.Pixel)

            myBitmap.Dispose()
            bmpG.Dispose()
            DispPic24toPic16()

        ElseIf PictureBox25.Image Is Nothing Then
            ' Last slot, paired with layout box 17. Once this is filled, later calls find no empty
            ' staging box.
            With PictureBox25
                .Image = New System.Drawing.Bitmap(PicWidth, PicHeight)
                .SizeMode = PictureBoxSizeMode.AutoSize
                bmpG = System.Drawing.Graphics.FromImage(.Image)
            End With
            bmpG.DrawImage(myBitmap, 0, 0, rc, System.Drawing.GraphicsUnit.Pixel)

            myBitmap.Dispose()
            bmpG.Dispose()
            DispPic25toPic17()

        End If

    End Sub

    ''' <summary>
    ''' 選択した大きい方の画像18を10へ配置する事で印刷配置
    ''' </summary>
    Sub DispPic18toPic10()
        '印刷配置10が空いている時に縮小して表示する
        Dim G As System.Drawing.Graphics
        ' Fits the PictureBox18 image inside PictureBox10 with one scale factor, so the aspect
        ' ratio is kept. Any unused area is filled with the form's background color.
        Dim iPrev18Height As Long
        Dim iPrev18Width As Long
        Dim iPrev10Width As Long
        Dim iPrev10Height As Long
        Dim i_ratio_w As Single
        Dim i_ratio_h As Single
        Dim i_ratio As Single

        With PictureBox18
            ' An empty staging box leaves layout box 10 unchanged.
            If .Image Is Nothing Then Exit Sub
        End With

        iPrev10Width = PictureBox10.Width
        iPrev10Height = PictureBox10.Height

        ' Control sizes are used. Because PictureBox18 is AutoSize, they equal its bitmap's size.
        iPrev18Width = PictureBox18.Width
        iPrev18Height = PictureBox18.Height

        ' Dividing two Longs with / gives a Double, which is stored in a Single.
        i_ratio_w = iPrev10Width / iPrev18Width
        i_ratio_h = iPrev10Height / iPrev18Height
        ' The smaller ratio is kept so both dimensions fit. For example, box 10 at 200x150 and box
        ' 18 at 400x200 give 0.5 and 0.75, so 0.5 is used and the image is drawn at 200x100. On a
        ' tie, either value gives the same result.
        i_ratio = i_ratio_w : If i_ratio_w >= i_ratio_h Then i_ratio = i_ratio_h

        With PictureBox10
            '画像用時の初期化
            .SizeMode = PictureBoxSizeMode.StretchImage

            ' A fresh bitmap matches box 10's current size, so StretchImage shows it one-to-one
            ' unless the box is later resized.
            .Image = New System.Drawing.Bitmap(.Width, .Height)
            G = System.Drawing.Graphics.FromImage(.Image)

            With G
                ' Clearing with the form's BackColor fills the area the scaled image does not
                ' cover.
                .Clear(BackColor)
                'ScaleTransformを使用して、表示を拡大、縮小します。
                .ResetTransform()           '現在の変換行列を単位行列にリセット
            End With
            ' The scale applies to everything drawn afterwards. Drawing at box 18's own size
            ' therefore produces that size times i_ratio.
            G.ScaleTransform(i_ratio, i_ratio)
            G.DrawImage(PictureBox18.Image, 0, 0, PictureBox18.Width, _
                                                  PictureBox18.Height)
            G.Dispose()

            ' Drawing into the bitmap does not repaint the control by itself, so Refresh shows the
            ' result immediately.
            .Refresh()
        End With

    End Sub

    ''' <summary>
    ''' 選択した大きい方の画像19を11へ配置する事で印刷配置
    ''' </summary>
    Sub DispPic19toPic11()
        '印刷配置11が空いている時に縮小して表示する
        Dim G As System.Drawing.Graphics
        ' Same fit-to-box step as DispPic18toPic10, from staging box 19 into layout box 11.
        Dim iPrev19Height As Long
        Dim iPrev19Width As Long
        Dim iPrev11Width As Long
        Dim iPrev11Height As Long
        Dim i_ratio_w As Single
        Dim i_ratio_h As Single
        Dim i_ratio As Single

        With PictureBox19
            If .Image Is Nothing Then Exit Sub
        End With

        iPrev11Width = PictureBox11.Width
        iPrev11Height = PictureBox11.Height

        iPrev19Width = PictureBox19.Width
        iPrev19Height = PictureBox19.Height

        ' Example: box 11 at 150x150 and box 19 at 300x600 give ratios 0.5 and 0.25. The height
        ' ratio wins, so the image is drawn at 75x150.
        i_ratio_w = iPrev11Width / iPrev19Width
        i_ratio_h = iPrev11Height / iPrev19Height
        i_ratio = i_ratio_w : If i_ratio_w >= i_ratio_h Then i_ratio = i_ratio_h

        With PictureBox11
            '画像用時の初期化
            .SizeMode = PictureBoxSizeMode.StretchImage

            ' The earlier image in box 11 is replaced by a new blank bitmap of the box's size.
            .Image = New System.Drawing.Bitmap(.Width, .Height)
            G = System.Drawing.Graphics.FromImage(.Image)

            With G
                .Clear(BackColor)
                'ScaleTransformを使用して、表示を拡大、縮小します。
                .ResetTransform()           '現在の変換行列を単位行列にリセット
            End With
            G.ScaleTransform(i_ratio, i_ratio)
            G.DrawImage(PictureBox19.Image, 0, 0, PictureBox19.Width, _
                                                  PictureBox19.Height)
            G.Dispose()

            ' Refresh repaints box 11 now instead of waiting for the next paint.
            .Refresh()
        End With

    End Sub

    ''' <summary>
    ''' 選択した大きい方の画像20を12へ配置する事で印刷配置
    ''' </summary>
    Sub DispPic20toPic12()
        '印刷配置12が空いている時に縮小して表示する
        Dim G As System.Drawing.Graphics
        ' Shrinks staging box 20 into layout box 12 with the smaller of the width and height
        ' ratios.
        Dim iPrev20Height As Long
        Dim iPrev20Width As Long
        Dim iPrev12Width As Long
        Dim iPrev12Height As Long
        Dim i_ratio_w As Single
        Dim i_ratio_h As Single
        Dim i_ratio As Single

        With PictureBox20
            If .Image Is Nothing Then Exit Sub
        End With

        iPrev12Width = PictureBox12.Width
        iPrev12Height = PictureBox12.Height

        iPrev20Width = PictureBox20.Width
        iPrev20Height = PictureBox20.Height

        i_ratio_w = iPrev12Width / iPrev20Width
        i_ratio_h = iPrev12Height / iPrev20Height
        ' Using the smaller ratio means the scaled width and height never exceed box 12's size.
        i_ratio = i_ratio_w : If i_ratio_w >= i_ratio_h Then i_ratio = i_ratio_h

        With PictureBox12
            '画像用時の初期化
            .SizeMode = PictureBoxSizeMode.StretchImage

            .Image = New System.Drawing.Bitmap(.Width, .Height)
            G = System.Drawing.Graphics.FromImage(.Image)

            With G
                .Clear(BackColor)
                'ScaleTransformを使用して、表示を拡大、縮小します。
                .ResetTransform()           '現在の変換行列を単位行列にリセット
            End With
            G.ScaleTransform(i_ratio, i_ratio)
            ' The source is drawn at box 20's own size, and the transform set just before shrinks
            ' it.
            G.DrawImage(PictureBox20.Image, 0, 0, PictureBox20.Width, _
                                                  PictureBox20.Height)
            G.Dispose()

            .Refresh()
        End With


    End Sub

    ''' <summary>
    ''' 選択した大きい方の画像21を13へ配置する事で印刷配置
    ''' </summary>
    Sub DispPic21toPic13()
        '印刷配置13が空いている時に縮小して表示する
        Dim G As System.Drawing.Graphics
        ' Shrinks staging box 21 into layout box 13 in the same way.
        Dim iPrev21Height As Long
        Dim iPrev21Width As Long
        Dim iPrev13Width As Long
        Dim iPrev13Height As Long
        Dim i_ratio_w As Single
        Dim i_ratio_h As Single
        Dim i_ratio As Single

        With PictureBox21
            If .Image Is Nothing Then Exit Sub
        End With

        iPrev13Width = PictureBox13.Width
        iPrev13Height = PictureBox13.Height

        iPrev21Width = PictureBox21.Width
        iPrev21Height = PictureBox21.Height

        ' If box 21 is smaller than box 13, both ratios exceed 1 and the image is enlarged to fit
        ' instead.
        i_ratio_w = iPrev13Width / iPrev21Width
        i_ratio_h = iPrev13Height / iPrev21Height
        i_ratio = i_ratio_w : If i_ratio_w >= i_ratio_h Then i_ratio = i_ratio_h

        With PictureBox13
            '画像用時の初期化
            .SizeMode = PictureBoxSizeMode.StretchImage

            .Image = New System.Drawing.Bitmap(.Width, .Height)
            G = System.Drawing.Graphics.FromImage(.Image)

            With G
                .Clear(BackColor)
                'ScaleTransformを使用して、表示を拡大、縮小します。
                .ResetTransform()           '現在の変換行列を単位行列にリセット
            End With
            G.ScaleTransform(i_ratio, i_ratio)
            G.DrawImage(PictureBox21.Image, 0, 0, PictureBox21.Width, _
                                                  PictureBox21.Height)
            ' The Graphics is released before Refresh so all drawing is finished when box 13
            ' repaints.
            G.Dispose()

            .Refresh()
        End With


    End Sub

    ''' <summary>
    ''' 選択した大きい方の画像22を14へ配置する事で印刷配置
    ''' </summary>
    Sub DispPic22toPic14()
        '印刷配置14が空いている時に縮小して表示する
        Dim G As System.Drawing.Graphics
        ' Shrinks staging box 22 into layout box 14 in the same way.
        Dim iPrev22Height As Long
        Dim iPrev22Width As Long
        Dim iPrev14Width As Long
        Dim iPrev14Height As Long
        Dim i_ratio_w As Single
        Dim i_ratio_h As Single
        Dim i_ratio As Single

        With PictureBox22
            If .Image Is Nothing Then Exit Sub
        End With

        iPrev14Width = PictureBox14.Width
        iPrev14Height = PictureBox14.Height

        iPrev22Width = PictureBox22.Width
        iPrev22Height = PictureBox22.Height

        i_ratio_w = iPrev14Width / iPrev22Width
        i_ratio_h = iPrev14Height / iPrev22Height
        ' If the width ratio is greater than or equal to the height ratio, the height ratio is
        ' used. Otherwise the width ratio stays.
        i_ratio = i_ratio_w : If i_ratio_w >= i_ratio_h Then i_ratio = i_ratio_h

        With PictureBox14
            '画像用時の初期化
            .SizeMode = PictureBoxSizeMode.StretchImage

            .Image = New System.Drawing.Bitmap(.Width, .Height)
            G = System.Drawing.Graphics.FromImage(.Image)

            With G
                .Clear(BackColor)
                'ScaleTransformを使用して、表示を拡大、縮小します。
                .ResetTransform()           '現在の変換行列を単位行列にリセット
            End With
            G.ScaleTransform(i_ratio, i_ratio)
            G.DrawImage(PictureBox22.Image, 0, 0, PictureBox22.Width, _
                                                  PictureBox22.Height)
            G.Dispose()

            .Refresh()
        End With


    End Sub

    ''' <summary>
    ''' 選択した大きい方の画像23を15へ配置する事で印刷配置
    ''' </summary>
    Sub DispPic23toPic15()
        '印刷配置15が空いている時に縮小して表示する
        Dim G As System.Drawing.Graphics
        ' Shrinks staging box 23 into layout box 15 in the same way.
        Dim iPrev23Height As Long
        Dim iPrev23Width As Long
        Dim iPrev15Width As Long
        Dim iPrev15Height As Long
        Dim i_ratio_w As Single
        Dim i_ratio_h As Single
        Dim i_ratio As Single

        With PictureBox23
            If .Image Is Nothing Then Exit Sub
        End With

        iPrev15Width = PictureBox15.Width
        iPrev15Height = PictureBox15.Height

        iPrev23Width = PictureBox23.Width
        iPrev23Height = PictureBox23.Height

        ' Both ratios are measured against layout box 15's current control size, read just above.
        i_ratio_w = iPrev15Width / iPrev23Width
        i_ratio_h = iPrev15Height / iPrev23Height
        i_ratio = i_ratio_w : If i_ratio_w >= i_ratio_h Then i_ratio = i_ratio_h

        With PictureBox15
            '画像用時の初期化
            .SizeMode = PictureBoxSizeMode.StretchImage

            .Image = New System.Drawing.Bitmap(.Width, .Height)
            G = System.Drawing.Graphics.FromImage(.Image)

            With G
                .Clear(BackColor)
                'ScaleTransformを使用して、表示を拡大、縮小します。
                .ResetTransform()           '現在の変換行列を単位行列にリセット
            End With
            G.ScaleTransform(i_ratio, i_ratio)
            G.DrawImage(PictureBox23.Image, 0, 0, PictureBox23.Width, _
                                                  PictureBox23.Height)
            G.Dispose()

            ' Repaints layout box 15 with the new bitmap right away.
            .Refresh()
        End With

    End Sub

    ''' <summary>
    ''' 選択した大きい方の画像24を16へ配置する事で印刷配置
    ''' </summary>
    Sub DispPic24toPic16()
        '印刷配置16が空いている時に縮小して表示する
        Dim G As System.Drawing.Graphics
        ' Shrinks staging box 24 into layout box 16 in the same way.
        Dim iPrev24Height As Long
        Dim iPrev24Width As Long
        Dim iPrev16Width As Long
        Dim iPrev16Height As Long
        Dim i_ratio_w As Single
        Dim i_ratio_h As Single
        Dim i_ratio As Single

        With PictureBox24
            If .Image Is Nothing Then Exit Sub
        End With

        iPrev16Width = PictureBox16.Width
        iPrev16Height = PictureBox16.Height

        iPrev24Width = PictureBox24.Width
        iPrev24Height = PictureBox24.Height

        i_ratio_w = iPrev16Width / iPrev24Width
        i_ratio_h = iPrev16Height / iPrev24Height
        ' For example, box 16 at 120x90 and box 24 at 240x240 give 0.5 and 0.375. The 0.375 is
        ' used, so the image is drawn at 90x90.
        i_ratio = i_ratio_w : If i_ratio_w >= i_ratio_h Then i_ratio = i_ratio_h

        With PictureBox16
            '画像用時の初期化
            .SizeMode = PictureBoxSizeMode.StretchImage

            .Image = New System.Drawing.Bitmap(.Width, .Height)
            G = System.Drawing.Graphics.FromImage(.Image)

            With G
                .Clear(BackColor)
                'ScaleTransformを使用して、表示を拡大、縮小します。
                .ResetTransform()           '現在の変換行列を単位行列にリセット
            End With
            G.ScaleTransform(i_ratio, i_ratio)
            G.DrawImage(PictureBox24.Image, 0, 0, PictureBox24.Width, _
                                                  PictureBox24.Height)
            G.Dispose()

            .Refresh()
        End With

    End Sub

    ''' <summary>
    ''' 選択した大きい方の画像25を17へ配置する事で印刷配置
    ''' </summary>
    Sub DispPic25toPic17()
        '印刷配置17が空いている時に縮小して表示する
        Dim G As System.Drawing.Graphics
        ' Shrinks the last staging box, 25, into layout box 17. This is reached only when
        ' DrawPrintImage fills the eighth slot.
        Dim iPrev25Height As Long
        Dim iPrev25Width As Long
        Dim iPrev17Width As Long
        Dim iPrev17Height As Long
        Dim i_ratio_w As Single
        Dim i_ratio_h As Single
        Dim i_ratio As Single

        With PictureBox25
            If .Image Is Nothing Then Exit Sub
        End With

        iPrev17Width = PictureBox17.Width
        iPrev17Height = PictureBox17.Height

        iPrev25Width = PictureBox25.Width
        iPrev25Height = PictureBox25.Height

        i_ratio_w = iPrev17Width / iPrev25Width
        i_ratio_h = iPrev17Height / iPrev25Height
        ' The same minimum-ratio choice keeps the whole of box 25's image visible inside box 17.
        i_ratio = i_ratio_w : If i_ratio_w >= i_ratio_h Then i_ratio = i_ratio_h

        With PictureBox17
            '画像用時の初期化
            .SizeMode = PictureBoxSizeMode.StretchImage

            .Image = New System.Drawing.Bitmap(.Width, .Height)
            G = System.Drawing.Graphics.FromImage(.Image)

            With G
                .Clear(BackColor)
                'ScaleTransformを使用して、表示を拡大、縮小します。
                .ResetTransform()           '現在の変換行列を単位行列にリセット
            End With
            G.ScaleTransform(i_ratio, i_ratio)
            ' Drawing starts at the top-left corner, so any empty space is left along the right or
            ' bottom edge.
            G.DrawImage(PictureBox25.Image, 0, 0, PictureBox25.Width, _
                                                  PictureBox25.Height)
            G.Dispose()

            ' Refresh makes the last layout box show its image straight away.
            .Refresh()
        End With


    End Sub

End Class
