' Pages through the image files of a fixed folder and shows one, two or four of them at once in
' four layouts chosen by the shared gstrMode: "11" (one pane), "21" (two side by side), "12" (two
' stacked) and "22" (a 2×2 grid). A layout button sets gstrMode, sizes the panes and raises
' Button3's click, and the resize handler sets the same sizes again. Button4_Click steps TextBox1
' forward by one page, resets pane sizes and reloads the files. Each file is loaded into a source
' box (PictureBox2, 6, 7, 8) at its own pixel size, then scaled into a display box (PictureBox1,
' 3, 4, 5). The scale factors kept in gsngRatioP3 to gsngRatioP5 let the mouse handlers turn pane
' clicks back into source pixels for a 512-pixel magnifier in PictureBox9 or for a rectangle
' selection.
Imports System.IO
Imports System.Text


Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Brought to the front at the end of each layout button, after the picture boxes have been
    ''' resized, so it stays above them.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

    '' btnNext -MouseClickイベント
    Public Sub Button4_Click(sender As System.Object, e As System.EventArgs) _
    Handles Button4.Click
        Dim di As DirectoryInfo                                         'Bmp Data入力用'
        Dim wC1 As Integer                                              '表示領域の幅'
        Dim wC2 As Integer                                              '表示領域の高さ'
        Dim wCc As Integer                                              'PictureBoxの高さ'
        Dim wCe As Integer                                              'PictureBoxの幅'
        Dim wPos1 As Integer                                            'TextBox1の画像NO'
        Dim wLoop As Integer                                            'ループカウンタ'
        Dim fi As FileInfo                                              'ファイル情報'

        ' Size of the whole display area, which starts at x = 146 and y = 3. These are the same
        ' maxima that FrmMain_Resize gives the panes, and the cell centring below is worked out
        ' from them.
        wC1 = Me.Width - 160                                            '画像1枚目の横の最大SIZE'
        wC2 = Me.Height - 42                                            '画像1枚目の高さの最大SIZE'
        ' The Disp…to… routines shrink each display box to its scaled image and read the box's
        ' current size as the target. Without restoring the full cell sizes here, each page would
        ' be fitted into the previous page's smaller box, and the images would shrink on every
        ' click.
        FrmMain_Resize(Me, e)                                           '枠をレイアウトの大きさに戻す'
        ' Appending "" keeps Val from seeing Nothing, and an empty box reads as 0. If gstrMode is
        ' none of the four codes, wPos1 stays 0 and no branch below matches, so every pane ends up
        ' empty.
        Select Case gstrMode
            Case "11"
                wPos1 = Val(TextBox1.Text & "") + 1                     '現在の画像NO'
            Case "21"
                wPos1 = Val(TextBox1.Text & "") + 2                     '現在の画像NO'
            Case "12"
                wPos1 = Val(TextBox1.Text & "") + 2                     '現在の画像NO'
            Case "22"
                wPos1 = Val(TextBox1.Text & "") + 4                     '現在の画像NO'
        End Select

        ' The clamp is against the number in TextBox2. On the last page of a multi-pane layout the
        ' start can therefore land on the final image, with the later panes left blank rather than
        ' wrapping round.
        If wPos1 >= Val(TextBox2.Text & "") Then wPos1 = Val(TextBox2.Text & "")
        ' The Integer is written back as text. Reading it again with Val keeps wPos1 equal to the
        ' number the user sees.
        TextBox1.Text = wPos1                                           '元に戻し'
        ' wLoop is the 1-based number of the current image file. It only counts files that pass
        ' the extension filter, so it matches the numbering used in TextBox1.
        wLoop = 1

        wPos1 = Val(TextBox1.Text & "")
        With PictureBox1
            ' Every display pane is emptied before loading. A pane whose file number is past the
            ' end then shows nothing instead of the previous page's image.
            If .Image IsNot Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With
        With PictureBox3
            If .Image IsNot Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With
        With PictureBox4
            If .Image IsNot Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With
        With PictureBox5
            If .Image IsNot Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With
        ' Image numbers follow the order in which GetFiles returns the folder's files.
        di = New DirectoryInfo("C:\meldaria\bmpimage\")
        For Each fi In di.GetFiles()
            ' The extension match is case-sensitive, so only all-lower or all-upper .bmp, .jpg and
            ' .png are accepted. A file such as ".Jpg" is skipped and does not advance wLoop. The
            ' empty Case branches just carry on to the code after End Select.
            Select Case fi.Extension
                Case ".bmp"
                Case ".jpg"
                Case ".png"
                Case ".BMP"
                Case ".JPG"
                Case ".PNG"
                Case Else
                    Continue For
            End Select
            Select Case gstrMode
                Case "11"
                    ' Single pane: the file numbered TextBox1 goes to PictureBox1, centred in the
                    ' whole area.
                    If wLoop = wPos1 Then
                        Call DispOneImagePic2(fi.FullName)
                        Call DispPic2toPic1(fi.FullName)            'Picture1 表示関数'
                        wCe = PictureBox1.Width
                        wCc = PictureBox1.Height
                        ' Centring: the left margin plus half the spare width. Example: form width
                        ' 1160 gives wC1 = 1000, and an 800-wide scaled image gives Left = 146 +
                        ' 100 = 246. The Double result of / is rounded when stored in the Integer
                        ' property.
                        PictureBox1.Left = 146 + ((wC1 - wCe) / 2)
                        PictureBox1.Top = 3 + ((wC2 - wCc) / 2)
                    End If
                    wLoop = wLoop + 1
                Case "21"
                    ' Side-by-side layout: each cell is wC1/2 wide. The next file goes to
                    ' PictureBox3, whose cell starts wC1/2 further right. Example: wC1 = 1000 with
                    ' a 400-wide image gives Left = 146 + 50 + 500 = 696.
                    If wLoop = wPos1 Then
                        Call DispOneImagePic2(fi.FullName)
                        Call DispPic2toPic1(fi.FullName)            'Picture1 表示関数'
                        wCe = PictureBox1.Width
                        wCc = PictureBox1.Height
                        PictureBox1.Left = 146 + (((wC1 / 2) - wCe) / 2)
                        PictureBox1.Top = 3 + ((wC2 - wCc) / 2)
                    End If
                    If wLoop = wPos1 + 1 Then
                        Call DispOneImagePic6(fi.FullName)
                        Call DispPic6toPic3(fi.FullName)            'Picture3 表示関数'
                        wCe = PictureBox3.Width
                        wCc = PictureBox3.Height
                        PictureBox3.Left = 146 + (((wC1 / 2) - wCe) / 2) + (wC1 / 2)
                        PictureBox3.Top = 3 + ((wC2 - wCc) / 2)
                    End If
                    wLoop = wLoop + 1
                Case "12"
                    ' Stacked layout: each cell is full width and wC2/2 high. PictureBox3's cell
                    ' is offset downward by wC2/2.
                    If wLoop = wPos1 Then
                        Call DispOneImagePic2(fi.FullName)
                        Call DispPic2toPic1(fi.FullName)            'Picture1 表示関数'
                        wCe = PictureBox1.Width
                        wCc = PictureBox1.Height
                        PictureBox1.Left = 146 + ((wC1 - wCe) / 2)
                        PictureBox1.Top = 3 + (((wC2 / 2) - wCc) / 2)
                    End If
                    If wLoop = wPos1 + 1 Then
                        Call DispOneImagePic6(fi.FullName)
                        Call DispPic6toPic3(fi.FullName)            'Picture3 表示関数'
                        wCe = PictureBox3.Width
                        wCc = PictureBox3.Height
                        PictureBox3.Left = 146 + ((wC1 - wCe) / 2)
                        PictureBox3.Top = 3 + (((wC2 / 2) - wCc) / 2) + (wC2 / 2)
                    End If
                    wLoop = wLoop + 1
                Case "22"
                    ' Grid layout: files wPos1 to wPos1+3 fill top-left (PictureBox1), top-right
                    ' (PictureBox3), bottom-left (PictureBox4) and bottom-right (PictureBox5).
                    ' Each is centred in a wC1/2 by wC2/2 cell.
                    If wLoop = wPos1 Then
                        Call DispOneImagePic2(fi.FullName)
                        Call DispPic2toPic1(fi.FullName)            'Picture1 表示関数'
                        wCe = PictureBox1.Width
                        wCc = PictureBox1.Height
                        PictureBox1.Left = 146 + (((wC1 / 2) - wCe) / 2)
                        PictureBox1.Top = 3 + (((wC2 / 2) - wCc) / 2)
                    End If
                    If wLoop = wPos1 + 1 Then
                        Call DispOneImagePic6(fi.FullName)
                        Call DispPic6toPic3(fi.FullName)            'Picture3 表示関数'
                        wCe = PictureBox3.Width
                        wCc = PictureBox3.Height
                        PictureBox3.Left = 146 + (((wC1 / 2) - wCe) / 2) + (wC1 / 2)
                        PictureBox3.Top = 3 + (((wC2 / 2) - wCc) / 2)
                    End If
                    If wLoop = wPos1 + 2 Then
                        Call DispOneImagePic7(fi.FullName)
                        Call DispPic7toPic4(fi.FullName)            'Picture4 表示関数'
                        wCe = PictureBox4.Width
                        wCc = PictureBox4.Height
                        PictureBox4.Left = 146 + (((wC1 / 2) - wCe) / 2)
                        PictureBox4.Top = 3 + (((wC2 / 2) - wCc) / 2) + (wC2 / 2)
                    End If
                    If wLoop = wPos1 + 3 Then
                        Call DispOneImagePic8(fi.FullName)
                        Call DispPic8toPic5(fi.FullName)            'Picture5 表示関数'
                        wCe = PictureBox5.Width
                        wCc = PictureBox5.Height
                        PictureBox5.Left = 146 + (((wC1 / 2) - wCe) / 2) + (wC1 / 2)
                        PictureBox5.Top = 3 + (((wC2 / 2) - wCc) / 2) + (wC2 / 2)
                    End If
                    wLoop = wLoop + 1
            End Select
        Next fi

    End Sub

    ''' <summary>
    ''' Sets which panes are visible and gives each visible pane the full size and position of its
    ''' cell for the current layout. PictureBox1's position is not set here; Button4_Click sets it
    ''' after scaling. Example: a 1160×842 form in "22" gives 500×400 cells, with PictureBox3 at
    ''' (646,3), PictureBox4 at (146,403) and PictureBox5 at (646,403).
    ''' </summary>
    Private Sub FrmMain_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        Select Case gstrMode
            Case "11"
                PictureBox3.Visible = False
                PictureBox4.Visible = False
                PictureBox5.Visible = False
                PictureBox1.Width = Me.Width - 160           '画像1枚目の横の最大SIZE'
                PictureBox1.Height = Me.Height - 42          '画像1枚目の高さの最大SIZE'
            Case "21"
                PictureBox3.Visible = True
                PictureBox4.Visible = False
                PictureBox5.Visible = False
                PictureBox1.Width = (Me.Width - 160) / 2               '画像1枚目の横の最大SIZE'
                PictureBox1.Height = Me.Height - 42                    '画像1枚目の高さの最大SIZE'
                PictureBox3.Width = (Me.Width - 160) / 2               '画像1枚目の横の最大SIZE'
                PictureBox3.Height = Me.Height - 42                    '画像1枚目の高さの最大SIZE'
                PictureBox3.Top = 3
                PictureBox3.Left = 146 + ((Me.Width - 160) / 2)
            Case "12"
                PictureBox3.Visible = True
                PictureBox4.Visible = False
                PictureBox5.Visible = False
                PictureBox1.Width = Me.Width - 160                     '画像1枚目の横の最大SIZE'
                PictureBox1.Height = (Me.Height - 42) / 2              '画像1枚目の高さの最大SIZE'
                PictureBox3.Width = Me.Width - 160                     '画像1枚目の横の最大SIZE'
                PictureBox3.Height = (Me.Height - 42) / 2              '画像1枚目の高さの最大SIZE'
                PictureBox3.Top = 3 + ((Me.Height - 42) / 2)
                PictureBox3.Left = 146
            Case "22"
                PictureBox3.Visible = True
                PictureBox4.Visible = True
                PictureBox5.Visible = True
                PictureBox1.Width = (Me.Width - 160) / 2               '画像1枚目の横の最大SIZE'
                PictureBox1.Height = (Me.Height - 42) / 2              '画像1枚目の高さの最大SIZE'
                PictureBox3.Width = (Me.Width - 160) / 2               '画像1枚目の横の最大SIZE'
                PictureBox3.Height = (Me.Height - 42) / 2              '画像1枚目の高さの最大SIZE'
                PictureBox3.Top = 3
                PictureBox3.Left = 146 + ((Me.Width - 160) / 2)
                PictureBox4.Width = (Me.Width - 160) / 2               '画像1枚目の横の最大SIZE'
                PictureBox4.Height = (Me.Height - 42) / 2              '画像1枚目の高さの最大SIZE'
                PictureBox4.Top = 3 + ((Me.Height - 42) / 2)
                PictureBox4.Left = 146
                PictureBox5.Width = (Me.Width - 160) / 2               '画像1枚目の横の最大SIZE'
                PictureBox5.Height = (Me.Height - 42) / 2              '画像1枚目の高さの最大SIZE'
                PictureBox5.Top = 3 + ((Me.Height - 42) / 2)
                PictureBox5.Left = 146 + ((Me.Width - 160) / 2)
        End Select
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' gstrMode must be set first, because FrmMain_Resize and Button4_Click both branch on it.
        ' The sizing below repeats the "11" case of FrmMain_Resize.
        gstrMode = "11"
        PictureBox3.Visible = False
        PictureBox4.Visible = False
        PictureBox5.Visible = False
        PictureBox1.Width = Me.Width - 160           '画像1枚目の横の最大SIZE'
        PictureBox1.Height = Me.Height - 42          '画像1枚目の高さの最大SIZE'
        ' Button3's click is raised once the new layout is in place, and Panel1 is then moved
        ' above the resized boxes.
        Call Button3.PerformClick()
        Panel1.BringToFront()
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ' Two-pane side-by-side layout: the same sizes and positions as the "21" case of
        ' FrmMain_Resize, with the order of steps as in Button5_Click.
        gstrMode = "21"
        PictureBox3.Visible = True
        PictureBox4.Visible = False
        PictureBox5.Visible = False
        PictureBox1.Width = (Me.Width - 160) / 2               '画像1枚目の横の最大SIZE'
        PictureBox1.Height = Me.Height - 42                    '画像1枚目の高さの最大SIZE'
        PictureBox3.Width = (Me.Width - 160) / 2               '画像1枚目の横の最大SIZE'
        PictureBox3.Height = Me.Height - 42                    '画像1枚目の高さの最大SIZE'
        PictureBox3.Top = 3
        PictureBox3.Left = 146 + ((Me.Width - 160) / 2)
        Call Button3.PerformClick()
        Panel1.BringToFront()
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' Two-pane stacked layout: PictureBox3 takes the lower half of the area, matching the "12"
        ' case of FrmMain_Resize.
        gstrMode = "12"
        PictureBox3.Visible = True
        PictureBox4.Visible = False
        PictureBox5.Visible = False
        PictureBox1.Width = Me.Width - 160                     '画像1枚目の横の最大SIZE'
        PictureBox1.Height = (Me.Height - 42) / 2              '画像1枚目の高さの最大SIZE'
        PictureBox3.Width = Me.Width - 160                     '画像1枚目の横の最大SIZE'
        PictureBox3.Height = (Me.Height - 42) / 2              '画像1枚目の高さの最大SIZE'
        PictureBox3.Top = 3 + ((Me.Height - 42) / 2)
        PictureBox3.Left = 146
        Call Button3.PerformClick()
        Panel1.BringToFront()
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' Grid layout: all four display panes become visible and take the quadrants set in the
        ' "22" case of FrmMain_Resize.
        gstrMode = "22"
        PictureBox3.Visible = True
        PictureBox4.Visible = True
        PictureBox5.Visible = True
        PictureBox1.Width = (Me.Width - 160) / 2               '画像1枚目の横の最大SIZE'
        PictureBox1.Height = (Me.Height - 42) / 2              '画像1枚目の高さの最大SIZE'
        PictureBox3.Width = (Me.Width - 160) / 2               '画像1枚目の横の最大SIZE'
        PictureBox3.Height = (Me.Height - 42) / 2              '画像1枚目の高さの最大SIZE'
        PictureBox3.Top = 3
        PictureBox3.Left = 146 + ((Me.Width - 160) / 2)
        PictureBox4.Width = (Me.Width - 160) / 2               '画像1枚目の横の最大SIZE'
        PictureBox4.Height = (Me.Height - 42) / 2              '画像1枚目の高さの最大SIZE'
        PictureBox4.Top = 3 + ((Me.Height - 42) / 2)
        PictureBox4.Left = 146
        PictureBox5.Width = (Me.Width - 160) / 2               '画像1枚目の横の最大SIZE'
        PictureBox5.Height = (Me.Height - 42) / 2              '画像1枚目の高さの最大SIZE'
        PictureBox5.Top = 3 + ((Me.Height - 42) / 2)
        PictureBox5.Left = 146 + ((Me.Width - 160) / 2)
        Call Button3.PerformClick()
        Panel1.BringToFront()
    End Sub

    '' DispOneImagePic6
    Public Sub DispOneImagePic6(pfileName As String)

        Dim strFilePath As String                                       'File Path'

        strFilePath = pfileName
        ' An empty path returns at once and leaves PictureBox6 holding its previous image.
        If Len(strFilePath) = 0 Then Exit Sub

        'JPEG画像を$JpegPath$表示'
        PictureBox6.SizeMode = PictureBoxSizeMode.AutoSize
        ' SizeMode is set before the image, so PictureBox6 takes the source's pixel size, which
        ' DispPic6toPic3 uses as the source size. FileMode.Open throws if the file is gone.
        '読み取り専用で開き、Imageが使い続けるStreamはメモリに写してファイルは閉じる
        Dim stm As New FileStream(strFilePath, FileMode.Open, FileAccess.Read)
        Dim ms As New MemoryStream(New BinaryReader(stm).ReadBytes(stm.Length))
        stm.Close()
        ' The old image is kept until the new one is assigned and is then disposed. The box
        ' therefore never holds a disposed image. If FromStream throws on a file that is not an
        ' image, the old image stays shown.
        Dim imgOld As Image = PictureBox6.Image
        PictureBox6.Image = Image.FromStream(ms)
        If Not imgOld Is Nothing Then imgOld.Dispose()
    End Sub

    '' DispOneImagePic7
    Public Sub DispOneImagePic7(pfileName As String)

        Dim strFilePath As String                                       'File Path'

        strFilePath = pfileName
        ' Same load pattern as DispOneImagePic6, for PictureBox7. Its pixel size becomes the
        ' source size that DispPic7toPic4 reads.
        If Len(strFilePath) = 0 Then Exit Sub

        'JPEG画像を$JpegPath$表示'
        PictureBox7.SizeMode = PictureBoxSizeMode.AutoSize
        Dim stm As New FileStream(strFilePath, FileMode.Open, FileAccess.Read)
        Dim ms As New MemoryStream(New BinaryReader(stm).ReadBytes(stm.Length))
        stm.Close()
        Dim imgOld As Image = PictureBox7.Image
        PictureBox7.Image = Image.FromStream(ms)
        If Not imgOld Is Nothing Then imgOld.Dispose()
    End Sub

    '' DispOneImagePic8
    Public Sub DispOneImagePic8(pfileName As String)

        Dim strFilePath As String                                       'File Path'

        strFilePath = pfileName
        ' Same load pattern as DispOneImagePic6, for PictureBox8. Its pixel size becomes the
        ' source size that DispPic8toPic5 reads.
        If Len(strFilePath) = 0 Then Exit Sub

        'JPEG画像を$JpegPath$表示'
        PictureBox8.SizeMode = PictureBoxSizeMode.AutoSize
        Dim stm As New FileStream(strFilePath, FileMode.Open, FileAccess.Read)
        Dim ms As New MemoryStream(New BinaryReader(stm).ReadBytes(stm.Length))
        stm.Close()
        Dim imgOld As Image = PictureBox8.Image
        PictureBox8.Image = Image.FromStream(ms)
        If Not imgOld Is Nothing Then imgOld.Dispose()
    End Sub

    '' 拡大表示関数
    Public Sub DispPic6toPic3(pstrPathFile As String)
        Dim g As Graphics 'フォームのGraphicsオブジェクト
        Dim lngTatewPic3 As Long                                        'Picture ZOOM Y方向size'
        Dim lngYokowPic3 As Long                                        'Picutre ZOOM X方向size'
        Dim lngTatewPic6 As Long                                        'Picture ZOOM Y方向size'
        Dim lngYokowPic6 As Long                                        'Picutre ZOOM X方向size'
        Dim sngRatioW As Single                                         'X方向の倍率'
        Dim sngRatioH As Single                                         'Y方向の倍率'
        Dim sngRatio As Single                                          '倍率'

        ' Nothing is drawn until DispOneImagePic6 has given PictureBox6 an image. The source is
        ' whatever that box currently holds.
        With PictureBox6
            If .Image Is Nothing Then Exit Sub
        End With

        ' The target is PictureBox3's current size, which is the cell maximum just restored by
        ' FrmMain_Resize. The source is PictureBox6's size, which AutoSize made equal to the
        ' image.
        lngYokowPic3 = PictureBox3.Width
        lngTatewPic3 = PictureBox3.Height
        lngYokowPic6 = PictureBox6.Width
        lngTatewPic6 = PictureBox6.Height

        ' The smaller of the two ratios fits the whole image into the cell and keeps its aspect.
        ' Example: a 500×400 cell and a 1000×600 source give 0.5 and 0.667, so 0.5 is used and the
        ' box becomes 500×300. Ratios above 1 enlarge small images.
        sngRatioW = CSng(lngYokowPic3) / CSng(lngYokowPic6)
        sngRatioH = CSng(lngTatewPic3) / CSng(lngTatewPic6)
        sngRatio = sngRatioW
        If sngRatioW >= sngRatioH Then
            sngRatio = sngRatioH
        End If
        ' The mouse handlers divide by this ratio to map clicks back to source pixels.
        gsngRatioP3 = sngRatio

        With PictureBox3
            .SizeMode = PictureBoxSizeMode.StretchImage            'SIZE MODE設定'
            ' The box shrinks to the scaled image. This is why Button4_Click restores sizes before
            ' loading, and why it centres using the new size afterwards.
            .Size = New Size(CInt(lngYokowPic6 * sngRatio), CInt(lngTatewPic6 * sngRatio)) 'PICTUREサイズを倍率変更後サイズに設定'
            .Image = New Bitmap(.Width, .Height)                  '表示用イメージの生成'
            g = Graphics.FromImage(.Image)
            With g
                .Clear(Me.BackColor)                              'フォーム背景色でBACK GROUND色を設定'
                '変換マトリックスを単位行列に初期化する'
                .ResetTransform()
            End With
            ' Scaling the Graphics and drawing the source at its own size produces the scaled
            ' picture. The bitmap already matches the box, so StretchImage adds no further
            ' stretch.
            g.ScaleTransform(sngRatio, sngRatio)
            g.DrawImage(PictureBox6.Image, 0, 0, PictureBox6.Width, PictureBox6.Height)
            g.Dispose()

            '再表示'
            .Refresh()
        End With
    End Sub

    '' 拡大表示関数
    Public Sub DispPic7toPic4(pstrPathFile As String)
        Dim g As Graphics 'フォームのGraphicsオブジェクト
        Dim lngTatewPic4 As Long                                        'Picture ZOOM Y方向size'
        Dim lngYokowPic4 As Long                                        'Picutre ZOOM X方向size'
        Dim lngTatewPic7 As Long                                        'Picture ZOOM Y方向size'
        Dim lngYokowPic7 As Long                                        'Picutre ZOOM X方向size'
        Dim sngRatioW As Single                                         'X方向の倍率'
        Dim sngRatioH As Single                                         'Y方向の倍率'
        Dim sngRatio As Single                                          '倍率'

        With PictureBox7
            If .Image Is Nothing Then Exit Sub
        End With

        ' Same fit rule as DispPic6toPic3, from PictureBox7 into PictureBox4's cell. The chosen
        ' ratio goes to gsngRatioP4 for PictureBox4's mouse handlers.
        lngYokowPic4 = PictureBox4.Width
        lngTatewPic4 = PictureBox4.Height
        lngYokowPic7 = PictureBox7.Width
        lngTatewPic7 = PictureBox7.Height

        sngRatioW = CSng(lngYokowPic4) / CSng(lngYokowPic7)
        sngRatioH = CSng(lngTatewPic4) / CSng(lngTatewPic7)
        sngRatio = sngRatioW
        If sngRatioW >= sngRatioH Then
            sngRatio = sngRatioH
        End If

        gsngRatioP4 = sngRatio

        With PictureBox4
            .SizeMode = PictureBoxSizeMode.StretchImage            'SIZE MODE設定'
            .Size = New Size(CInt(lngYokowPic7 * sngRatio), CInt(lngTatewPic7 * sngRatio)) 'PICTUREサイズを倍率変更後サイズに設定'
            .Image = New Bitmap(.Width, .Height)                  '表示用イメージの生成'
            g = Graphics.FromImage(.Image)
            With g
                .Clear(Me.BackColor)                              'フォーム背景色でBACK GROUND色を設定'
                '変換マトリックスを単位行列に初期化する'
                .ResetTransform()
            End With
            g.ScaleTransform(sngRatio, sngRatio)
            g.DrawImage(PictureBox7.Image, 0, 0, PictureBox7.Width, PictureBox7.Height)
            g.Dispose()

            '再表示'
            .Refresh()
        End With

    End Sub

    '' 拡大表示関数
    Public Sub DispPic8toPic5(pstrPathFile As String)
        Dim g As Graphics 'フォームのGraphicsオブジェクト
        Dim lngTatewPic5 As Long                                        'Picture ZOOM Y方向size'
        Dim lngYokowPic5 As Long                                        'Picutre ZOOM X方向size'
        Dim lngTatewPic8 As Long                                        'Picture ZOOM Y方向size'
        Dim lngYokowPic8 As Long                                        'Picutre ZOOM X方向size'
        Dim sngRatioW As Single                                         'X方向の倍率'
        Dim sngRatioH As Single                                         'Y方向の倍率'
        Dim sngRatio As Single                                          '倍率'

        With PictureBox8
            If .Image Is Nothing Then Exit Sub
        End With

        ' Same fit rule as DispPic6toPic3, from PictureBox8 into PictureBox5's cell. The chosen
        ' ratio goes to gsngRatioP5 for PictureBox5's mouse handlers.
        lngYokowPic5 = PictureBox5.Width
        lngTatewPic5 = PictureBox5.Height
        lngYokowPic8 = PictureBox8.Width
        lngTatewPic8 = PictureBox8.Height

        sngRatioW = CSng(lngYokowPic5) / CSng(lngYokowPic8)
        sngRatioH = CSng(lngTatewPic5) / CSng(lngTatewPic8)
        sngRatio = sngRatioW
        If sngRatioW >= sngRatioH Then
            sngRatio = sngRatioH
        End If

        gsngRatioP5 = sngRatio

        With PictureBox5
            .SizeMode = PictureBoxSizeMode.StretchImage            'SIZE MODE設定'
            .Size = New Size(CInt(lngYokowPic8 * sngRatio), CInt(lngTatewPic8 * sngRatio)) 'PICTUREサイズを倍率変更後サイズに設定'
            .Image = New Bitmap(.Width, .Height)                  '表示用イメージの生成'
            g = Graphics.FromImage(.Image)
            With g
                .Clear(Me.BackColor)                              'フォーム背景色でBACK GROUND色を設定'
                '変換マトリックスを単位行列に初期化する'
                .ResetTransform()
            End With
            g.ScaleTransform(sngRatio, sngRatio)
            g.DrawImage(PictureBox8.Image, 0, 0, PictureBox8.Width, PictureBox8.Height)
            g.Dispose()

            '再表示'
            .Refresh()
        End With

    End Sub

    'マウスボタンが押されたときに発生
    Private Sub PictureBox3_MouseDown(ByVal sender As System.Object, _
            ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseDown
        Dim WRect As Rectangle                          'ZOOM画像のToriming範囲'
        Dim BitM As Bitmap
        Dim Gcc As Graphics
        Dim wX As Integer
        Dim wY As Integer

        ' The right button is ignored here; PictureBox3_MouseUp handles it. With RadioButton1
        ' checked, a press opens the magnifier. Otherwise it records the start corner of a
        ' selection.
        If e.Button <> System.Windows.Forms.MouseButtons.Right Then

            If RadioButton1.Checked = True Then
                '吹き出しモードの場合'
                'PICTUREオブジェクトが空なら抜ける（エラー且つ処理不要の為）'
                With PictureBox6
                    If .Image Is Nothing Then Exit Sub
                End With

                ' Dividing by the display ratio turns a pane point into a point on the source
                ' image. Example: with a ratio of 0.5, a click at (100,60) gives source pixel
                ' (200,120).
                wX = e.X / gsngRatioP3
                wY = e.Y / gsngRatioP3

                PictureBox9.Visible = True
                ' The 512×512 magnifier is centred on the cursor; 256 is half its size.
                PictureBox9.Top = PictureBox3.Top + e.Y - 256
                PictureBox9.Left = PictureBox3.Left + e.X - 256

                '切り取る領域を指定する
                WRect = New Rectangle(wX - 256, wY - 256, 512, 512)

                ' The copy of the source image is drawn from and then disposed.
                BitM = New Bitmap(PictureBox6.Image)
                With PictureBox9
                    ' The previous magnifier image is disposed before its replacement is created.
                    If Not .Image Is Nothing Then .Image.Dispose()
                    .Image = New Bitmap(512, 512)                    '表示用イメージの生成'
                    .SizeMode = PictureBoxSizeMode.AutoSize
                    Gcc = Graphics.FromImage(.Image)
                End With

                '画像を切り抜く'
                Gcc.DrawImage(BitM, 0, 0, WRect, GraphicsUnit.Pixel)
                BitM.Dispose()
                Gcc.Dispose()

                PictureBox9.BringToFront()

            Else
                ' The start point is stored in source pixels. PictureBox3_MouseUp pairs it with
                ' the end point.
                gintXposStart = e.X / gsngRatioP3
                gintYposStart = e.Y / gsngRatioP3
            End If
        End If

    End Sub

    'マウスボタンが離されたときに発生
    Private Sub PictureBox3_MouseUp(ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseUp
        ' Right release passes the pane tag "Pic03" to DrawPrintImage and then to
        ' CopyFilesTotempimage. In magnifier mode the release only hides PictureBox9. Otherwise
        ' the end point, in source pixels, completes the rectangle begun in MouseDown before
        ' DrawSquerePrintImage runs.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Call DrawPrintImage("Pic03")
            Call CopyFilesTotempimage("Pic03")
        ElseIf RadioButton1.Checked = True Then
            '吹き出しモードの場合'
            PictureBox9.Visible = False
        Else
            gintXposEnd = e.X / gsngRatioP3
            gintYposEnd = e.Y / gsngRatioP3
            Call DrawSquerePrintImage("Pic03")
        End If
    End Sub

    'マウスのホイールが移動した時に発生する
    Private Sub PictureBox3_MouseWheel(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles PictureBox3.MouseWheel
        ' Wheel up raises Button3's click. Wheel down, or a zero delta, raises Button4_Click,
        ' which moves forward a page.
        If e.Delta > 0 Then
            Call Button3.PerformClick()                        'TEXTBOX更新'
        Else
            Call Button4.PerformClick()                        'TEXTBOX更新'
        End If
    End Sub

    'マウスボタンが押されたときに発生
    Private Sub PictureBox4_MouseDown(ByVal sender As System.Object, _
            ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox4.MouseDown
        Dim WRect As Rectangle                          'ZOOM画像のToriming範囲'
        Dim BitM As Bitmap
        Dim Gcc As Graphics
        Dim wX As Integer
        Dim wY As Integer

        ' Same handling as PictureBox3_MouseDown, with PictureBox7 as the source and gsngRatioP4
        ' as the scale.
        If e.Button <> System.Windows.Forms.MouseButtons.Right Then
            If RadioButton1.Checked = True Then
                '吹き出しモードの場合'
                'PICTUREオブジェクトが空なら抜ける（エラー且つ処理不要の為）'
                With PictureBox7
                    If .Image Is Nothing Then
                        Exit Sub
                    End If
                End With

                wX = e.X / gsngRatioP4
                wY = e.Y / gsngRatioP4

                PictureBox9.Visible = True
                PictureBox9.Top = PictureBox4.Top + e.Y - 256
                PictureBox9.Left = PictureBox4.Left + e.X - 256

                '切り取る領域を指定する
                WRect = New Rectangle(wX - 256, wY - 256, 512, 512)

                BitM = New Bitmap(PictureBox7.Image)
                With PictureBox9
                    If Not .Image Is Nothing Then .Image.Dispose()
                    .Image = New Bitmap(512, 512)                    '表示用イメージの生成'
                    .SizeMode = PictureBoxSizeMode.AutoSize
                    Gcc = Graphics.FromImage(.Image)
                End With

                '画像を切り抜く'
                Gcc.DrawImage(BitM, 0, 0, WRect, GraphicsUnit.Pixel)
                BitM.Dispose()
                Gcc.Dispose()

                PictureBox9.BringToFront()

            Else
                gintXposStart = e.X / gsngRatioP4
                gintYposStart = e.Y / gsngRatioP4
            End If

        End If
    End Sub

    'マウスボタンが離されたときに発生
    Private Sub PictureBox4_MouseUp(ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox4.MouseUp
        ' Same as PictureBox3_MouseUp, with the tag "Pic04" and gsngRatioP4.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Call DrawPrintImage("Pic04")
            Call CopyFilesTotempimage("Pic04")
        ElseIf RadioButton1.Checked = True Then
            '吹き出しモードの場合'
            PictureBox9.Visible = False
        Else
            gintXposEnd = e.X / gsngRatioP4
            gintYposEnd = e.Y / gsngRatioP4
            Call DrawSquerePrintImage("Pic04")
        End If
    End Sub

    'マウスのホイールが移動した時に発生する
    Private Sub PictureBox4_MouseWheel(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles PictureBox4.MouseWheel
        ' Same paging as PictureBox3's wheel handler.
        If e.Delta > 0 Then
            Call Button3.PerformClick()                        'TEXTBOX更新'
        Else
            Call Button4.PerformClick()                        'TEXTBOX更新'
        End If

    End Sub

    'マウスボタンが押されたときに発生
    Private Sub PictureBox5_MouseDown(ByVal sender As System.Object, _
            ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox5.MouseDown
        Dim WRect As Rectangle                          'ZOOM画像のToriming範囲'
        Dim BitM As Bitmap
        Dim Gcc As Graphics
        Dim wX As Integer
        Dim wY As Integer

        ' Same handling as PictureBox3_MouseDown, with PictureBox8 as the source and gsngRatioP5
        ' as the scale.
        If e.Button <> System.Windows.Forms.MouseButtons.Right Then

            If RadioButton1.Checked = True Then
                '吹き出しモードの場合'
                'PICTUREオブジェクトが空なら抜ける（エラー且つ処理不要の為）'
                With PictureBox8
                    If .Image Is Nothing Then Exit Sub
                End With

                wX = e.X / gsngRatioP5
                wY = e.Y / gsngRatioP5

                PictureBox9.Visible = True
                PictureBox9.Top = PictureBox5.Top + e.Y - 256
                PictureBox9.Left = PictureBox5.Left + e.X - 256

                '切り取る領域を指定する
                WRect = New Rectangle(wX - 256, wY - 256, 512, 512)

                BitM = New Bitmap(PictureBox8.Image)
                With PictureBox9
                    If Not .Image Is Nothing Then .Image.Dispose()
                    .Image = New Bitmap(512, 512)                    '表示用イメージの生成'
                    .SizeMode = PictureBoxSizeMode.AutoSize
                    Gcc = Graphics.FromImage(.Image)
                End With

                '画像を切り抜く'
                Gcc.DrawImage(BitM, 0, 0, WRect, GraphicsUnit.Pixel)
                BitM.Dispose()
                Gcc.Dispose()

                PictureBox9.BringToFront()

            Else
                gintXposStart = e.X / gsngRatioP5
                gintYposStart = e.Y / gsngRatioP5
            End If
        End If
    End Sub

    'マウスボタンが離されたときに発生
    Private Sub PictureBox5_MouseUp(ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox5.MouseUp
        ' Same as PictureBox3_MouseUp, with the tag "Pic05" and gsngRatioP5.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Call DrawPrintImage("Pic05")
            Call CopyFilesTotempimage("Pic05")
        ElseIf RadioButton1.Checked = True Then
            '吹き出しモードの場合'
            PictureBox9.Visible = False
        Else
            gintXposEnd = e.X / gsngRatioP5
            gintYposEnd = e.Y / gsngRatioP5
            Call DrawSquerePrintImage("Pic05")
        End If
    End Sub

    'マウスのホイールが移動した時に発生する
    Private Sub PictureBox5_MouseWheel(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles PictureBox5.MouseWheel
        ' Same paging as PictureBox3's wheel handler.
        If e.Delta > 0 Then
            Call Button3.PerformClick()                        'TEXTBOX更新'
        Else
            Call Button4.PerformClick()                        'TEXTBOX更新'
        End If
    End Sub

    ''' <summary>
    ''' Copies every file of the fixed image folder into a "BMP" subfolder of a folder the user
    ''' picks. No extension filter is applied, and files of the same name are overwritten.
    ''' Cancelling the dialog does nothing.
    ''' </summary>
    Private Sub Button11_Click(sender As System.Object, e As System.EventArgs) _
        Handles Button11.Click
        Dim strPathBMP As String = ""                                   'ﾜｰｸメインディレクトリ'
        Dim FBD As New FolderBrowserDialog                              'ディレクトリ選択'
        Dim diS As DirectoryInfo                                        'Bmp Data入力用'
        Dim fiS As FileInfo                                             'FileDataを扱う'

        FBD.SelectedPath = "c:\"                                        'システムルートを初期値にする'
        FBD.ShowNewFolderButton = False                                 '新しいフォルダボタン表示'
        FBD.Description = "下記から画像の保存先フォルダを選択して下さい。" + vbCrLf + vbCrLf + "選択したフォルダーの下に\BMPフォルダーが作成されます。"             '説明'
        If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then        '選択終了は、何が選択されたか'
            '選択されたフォルダーパスを作成'
            strPathBMP = FBD.SelectedPath + "\BMP\"                       'BMPデータ格納先'
            '作成'
            Directory.CreateDirectory(strPathBMP)

            diS = New DirectoryInfo("C:\meldaria\bmpimage\")
            For Each fiS In diS.GetFiles()
                fiS.CopyTo(strPathBMP & fiS.Name, True)
            Next fiS
            MsgBox(strPathBMP & "にBMP画像を保存しました。")
        End If
    End Sub

    '' ＬＩＣＥＮＳＥボタン
    Private Sub Button9_Click(sender As Object, e As System.EventArgs) _
        Handles Button9.Click

        Dim strParamRoot As String              '初期化ファイル'
        Dim strParamExePath As String           '初期化ルート'
        Dim swIni As StreamWriter               'ファイル書き込み用'

        'ライセンスコードを確認'
        Select Case CStr(TextBox5.Text & "")
            ' Only an exact match of TextBox5 continues. Any other text shows a message and
            ' returns before anything is written.
            Case "moonlight"
                MsgBox("ご購入ありがとうございます。")
            Case Else
                MsgBox("ライセンスコードが違います。")
                Exit Sub
        End Select

        ' The record file lives next to the executable and is overwritten, not appended to, with a
        ' fixed record in the system default encoding.
        strParamExePath = System.Windows.Forms.Application.StartupPath
        strParamRoot = "ParamRoot.dat"

        strParamRoot = strParamExePath & "\" & strParamRoot

        ''ファイルストリームを開く'
        swIni = New StreamWriter(strParamRoot, False, System.Text.Encoding.Default)
        swIni.Write("niassist,,,,,,,,,,,,")
        swIni.Close()

    End Sub

    '' パス名のセットを行う
    Public Sub PathSet()

        '' ライセンス'
        gstrLicense = "01"

    End Sub

    ''' <summary>
    ''' Opens the first link's LinkData with the shell. If the label has no links or LinkData is
    ''' Nothing, the call throws.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
        Handles LinkLabel1.LinkClicked

        'アプリケーションの起動'
        System.Diagnostics.Process.Start(Me.LinkLabel1.Links(0).LinkData.ToString())

    End Sub

End Class
