' Cuts rectangular regions out of the displayed pictures into a fixed set of print slots, copies
' chosen image files into a work folder, and prints the slots on a page laid out in millimetres.
' DrawSquerePrintImage crops the range held in the global start and end coordinates from one
' source picture box into the first empty slot among PictureBox18 to PictureBox25, then calls that
' slot's display routine. PrintPage reads the same slots in the same order and places two, three
' or eight of them according to gstrPrintKomaCnt. CopyFilesTotempimage and Button16 share the work
' folder, and gintSaveNo numbers the copies.
Imports System.IO

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Copies one image file, picked by its position, from the source folder into the work folder.
    ''' The position is the number in TextBox1 plus an offset that depends on the picture key, so
    ''' the four keys select four consecutive images starting at that number.
    ''' </summary>
    Public Sub CopyFilesTotempimage(ByVal pstrPicNo As String)
        Dim di As DirectoryInfo
        Dim intFileCnt As Integer
        Dim intNowPos As Integer

        Dim strExt As String
        Dim intCopyPos As Integer = 0

        ' Offsets are 0 for Pic01, 1 for Pic03, 2 for Pic04 and 3 for Pic05; any other key leaves
        ' the position at 0. Val reads the leading number and gives 0 for empty or non-numeric
        ' text, so TextBox1 = "5" with Pic04 gives position 7.
        Select Case pstrPicNo
            Case "Pic01"
                intCopyPos = CInt(Val(TextBox1.Text & ""))
            Case "Pic03"
                intCopyPos = CInt(Val(TextBox1.Text & "") + 1)
            Case "Pic04"
                intCopyPos = CInt(Val(TextBox1.Text & "") + 2)
            Case "Pic05"
                intCopyPos = CInt(Val(TextBox1.Text & "") + 3)
        End Select

        ' A position of 0 or below copies nothing, so an empty TextBox1 with Pic01, or an unknown
        ' key, returns before the folder is read, while an empty TextBox1 with Pic03 still yields
        ' 1 and copies the first image.
        If intCopyPos <= 0 Then Exit Sub

        intNowPos = 1
        ' コピー元のディレクトリ
        di = New DirectoryInfo("C:\meldaria\bmpimage\")
        Dim fi2 As FileInfo
        ' Files are numbered in the order GetFiles returns them; nothing here sorts them, so the
        ' image a position picks depends on that order.
        For Each fi2 In di.GetFiles
            strExt = fi2.Extension
            ' Only these six exact spellings pass, so a mixed-case extension such as .Jpg is
            ' skipped and takes no position.
            Select Case fi2.Extension
                Case ".bmp", ".jpg", ".png", ".BMP", ".JPG", ".PNG"

                Case Else
                    Continue For
            End Select

            ' The copy keeps the source extension and is named SC, then the current gintSaveNo,
            ' then a yyyyMMddHHmmss timestamp. File.Copy is called without overwrite and throws if
            ' that name already exists, and incrementing gintSaveNo after each copy keeps two
            ' copies made within the same second under different names.
            If intCopyPos = intNowPos Then
                System.IO.File.Copy(fi2.FullName, "C:\meldaria\tempimage\" & "SC" & gintSaveNo & Format(Now(), "yyyyMMddHHmmss") & strExt)
                gintSaveNo = gintSaveNo + 1
            End If
            ' Advanced only for files that passed the extension filter, so positions run 1, 2, 3
            ' over image files alone; the loop goes on past the match but cannot match again.
            intNowPos = intNowPos + 1
        Next
        ' This counts every file now in the work folder, of any type. The count is what TextBox6
        ' shows.
        intFileCnt = New DirectoryInfo("C:\meldaria\tempimage\").GetFiles().Length

        TextBox6.Text = intFileCnt

    End Sub

    ''' <summary>
    ''' Draws one page: the patient name line when TextBox4 has text, then the cropped slot images,
    ''' each fitted inside a fixed box chosen by gstrPrintKomaCnt. A slot without an image is
    ''' skipped and leaves its box blank, and a value other than 02, 03 or 08 prints the name alone.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim g As Graphics

        g = e.Graphics

        ' From here on every coordinate and size given to DrawString and DrawImage is in
        ' millimetres, so the name starts 15 mm from the left and 12 mm from the top.
        g.PageUnit = GraphicsUnit.Millimeter

        ' The & "" turns a Nothing text into an empty string, so the length test treats both as no
        ' name; the font is created and disposed for each page.
        If Len(TextBox4.Text & "") >= 1 Then
            Dim myNameFont As New Font("ＭＳ Ｐゴシック", 12)
            g.DrawString("患者名：　" & TextBox4.Text & "　様", myNameFont, Brushes.Black, 15, 12)
            myNameFont.Dispose()
        End If

        ' The values are compared as two-character strings, so a 2 without the leading zero
        ' matches no case and no images are drawn.
        Select Case gstrPrintKomaCnt
            Case "02"
                ' imgw and imgh start as the largest box the image may fill, 160 by 120 mm here,
                ' and the fitting step shrinks one of them; the second box starts at 150 mm, 5 mm
                ' below the first box's 145 mm bottom edge.
                Dim imgw As Integer = 160 '幅
                Dim imgh As Integer = 120 '高さ
                Dim myWidth As Integer
                Dim myHeight As Integer
                Dim ratioW As Single
                Dim ratioH As Single

                '[PictureBox18] 
                If Not PictureBox18.Image Is Nothing Then
                    ' The slot's on-screen size stands in for the image's proportions;
                    ' DrawSquerePrintImage sets each slot's Width and Height to the cropped size
                    ' and turns on AutoSize, so the two match for the slots it fills.
                    myWidth = PictureBox18.Width
                    myHeight = PictureBox18.Height
                    ' Each ratio compares one side of the picture with the same side of the box,
                    ' and the smaller ratio decides which side stays at full size. Example: a 200
                    ' x 100 picture gives 1.25 and about 0.83, so the height becomes 160 x 0.5 =
                    ' 80; a 100 x 200 picture gives 0.625 and about 1.67, so the width becomes 120
                    ' x 0.5 = 60. Results are stored as Integer, so they are rounded to whole
                    ' millimetres.
                    ratioW = myWidth / imgw '幅の比率
                    ratioH = myHeight / imgh '高さの比率

                    '縮小率
                    If ratioW <= ratioH Then
                        '幅が小さくなる場合は、幅を合わせて縮小
                        imgw = imgh * CSng(myWidth / myHeight)
                    Else
                        '高さが小さくなる場合は、高さを合わせて縮小
                        imgh = imgw * CSng(myHeight / myWidth)
                    End If
                    '描画
                    e.Graphics.DrawImage(PictureBox18.Image, 15, 25, imgw, imgh)

                End If


                ' The fitting step above overwrote one of imgw and imgh, so both are reset to the
                ' full box before the next slot; without this the next image would be fitted into
                ' the shrunken box.
                imgw = 160 '幅
                imgh = 120 '高さ

                '[PictureBox19] 
                If Not PictureBox19.Image Is Nothing Then
                    myWidth = PictureBox19.Width
                    myHeight = PictureBox19.Height
                    ratioW = myWidth / imgw '幅の比率
                    ratioH = myHeight / imgh '高さの比率
                    '縮小率
                    If ratioW <= ratioH Then
                        '幅が小さくなる場合は、幅を合わせて縮小
                        imgw = imgh * CSng(myWidth / myHeight)
                    Else
                        '高さが小さくなる場合は、高さを合わせて縮小
                        imgh = imgw * CSng(myHeight / myWidth)
                    End If
                    '描画
                    e.Graphics.DrawImage(PictureBox19.Image, 15, 150, imgw, imgh)

                End If
            ' Three slots 25, 110 and 195 mm from the top, each at most 160 x 80 mm, which leaves
            ' 5 mm between the boxes.
            Case "03"
                Dim imgw As Integer = 160 '幅
                Dim imgh As Integer = 80 '高さ
                Dim myWidth As Integer
                Dim myHeight As Integer
                Dim ratioW As Single
                Dim ratioH As Single

                '[PictureBox18] 
                If Not PictureBox18.Image Is Nothing Then
                    myWidth = PictureBox18.Width
                    myHeight = PictureBox18.Height
                    ratioW = myWidth / imgw '幅の比率
                    ratioH = myHeight / imgh '高さの比率

                    '縮小率
                    If ratioW <= ratioH Then
                        '幅が小さくなる場合は、幅を合わせて縮小
                        imgw = imgh * CSng(myWidth / myHeight)
                    Else
                        '高さが小さくなる場合は、高さを合わせて縮小
                        imgh = imgw * CSng(myHeight / myWidth)
                    End If
                    '描画
                    e.Graphics.DrawImage(PictureBox18.Image, 15, 25, imgw, imgh)

                End If


                imgw = 160 '幅
                imgh = 80 '高さ

                '[PictureBox19] 
                If Not PictureBox19.Image Is Nothing Then
                    myWidth = PictureBox19.Width
                    myHeight = PictureBox19.Height
                    ratioW = myWidth / imgw '幅の比率
                    ratioH = myHeight / imgh '高さの比率
                    '縮小率
                    If ratioW <= ratioH Then
                        '幅が小さくなる場合は、幅を合わせて縮小
                        imgw = imgh * CSng(myWidth / myHeight)
                    Else
                        '高さが小さくなる場合は、高さを合わせて縮小
                        imgh = imgw * CSng(myHeight / myWidth)
                    End If
                    '描画
                    e.Graphics.DrawImage(PictureBox19.Image, 15, 110, imgw, imgh)

                End If

                imgw = 160 '幅
                imgh = 80 '高さ

                '[PictureBox20] 
                If Not PictureBox20.Image Is Nothing Then
                    myWidth = PictureBox20.Width
                    myHeight = PictureBox20.Height
                    ratioW = myWidth / imgw '幅の比率
                    ratioH = myHeight / imgh '高さの比率
                    '縮小率
                    If ratioW <= ratioH Then
                        '幅が小さくなる場合は、幅を合わせて縮小
                        imgw = imgh * CSng(myWidth / myHeight)
                    Else
                        '高さが小さくなる場合は、高さを合わせて縮小
                        imgh = imgw * CSng(myHeight / myWidth)
                    End If
                    '描画
                    e.Graphics.DrawImage(PictureBox20.Image, 15, 195, imgw, imgh)

                End If
            ' Eight slots in two columns, 15 and 100 mm from the left, and four rows, 25, 87, 149
            ' and 211 mm from the top; each box is at most 80 x 60 mm, so columns are 5 mm apart
            ' and rows 2 mm apart.
            Case "08"

                Dim imgw As Integer = 80 '幅
                Dim imgh As Integer = 60 '高さ
                Dim myWidth As Integer
                Dim myHeight As Integer
                Dim ratioW As Single
                Dim ratioH As Single

                '[PictureBox18] 
                If Not PictureBox18.Image Is Nothing Then
                    myWidth = PictureBox18.Width
                    myHeight = PictureBox18.Height
                    ratioW = myWidth / imgw '幅の比率
                    ratioH = myHeight / imgh '高さの比率

                    '縮小率
                    If ratioW <= ratioH Then
                        '幅が小さくなる場合は、幅を合わせて縮小
                        imgw = imgh * CSng(myWidth / myHeight)
                    Else
                        '高さが小さくなる場合は、高さを合わせて縮小
                        imgh = imgw * CSng(myHeight / myWidth)
                    End If
                    '描画
                    e.Graphics.DrawImage(PictureBox18.Image, 15, 25, imgw, imgh)

                End If


                imgw = 80 '幅
                imgh = 60 '高さ

                '[PictureBox19] 
                If Not PictureBox19.Image Is Nothing Then
                    myWidth = PictureBox19.Width
                    myHeight = PictureBox19.Height
                    ratioW = myWidth / imgw '幅の比率
                    ratioH = myHeight / imgh '高さの比率
                    '縮小率
                    If ratioW <= ratioH Then
                        '幅が小さくなる場合は、幅を合わせて縮小
                        imgw = imgh * CSng(myWidth / myHeight)
                    Else
                        '高さが小さくなる場合は、高さを合わせて縮小
                        imgh = imgw * CSng(myHeight / myWidth)
                    End If
                    '描画
                    e.Graphics.DrawImage(PictureBox19.Image, 100, 25, imgw, imgh)

                End If

                imgw = 80 '幅
                imgh = 60 '高さ

                '[PictureBox20] 
                If Not PictureBox20.Image Is Nothing Then
                    myWidth = PictureBox20.Width
                    myHeight = PictureBox20.Height
                    ratioW = myWidth / imgw '幅の比率
                    ratioH = myHeight / imgh '高さの比率
                    '縮小率
                    If ratioW <= ratioH Then
                        '幅が小さくなる場合は、幅を合わせて縮小
                        imgw = imgh * CSng(myWidth / myHeight)
                    Else
                        '高さが小さくなる場合は、高さを合わせて縮小
                        imgh = imgw * CSng(myHeight / myWidth)
                    End If
                    '描画
                    e.Graphics.DrawImage(PictureBox20.Image, 15, 87, imgw, imgh)

                End If

                imgw = 80 '幅
                imgh = 60 '高さ

                '[PictureBox21] 
                If Not PictureBox21.Image Is Nothing Then
                    myWidth = PictureBox21.Width
                    myHeight = PictureBox21.Height
                    ratioW = myWidth / imgw '幅の比率
                    ratioH = myHeight / imgh '高さの比率
                    '縮小率
                    If ratioW <= ratioH Then
                        '幅が小さくなる場合は、幅を合わせて縮小
                        imgw = imgh * CSng(myWidth / myHeight)
                    Else
                        '高さが小さくなる場合は、高さを合わせて縮小
                        imgh = imgw * CSng(myHeight / myWidth)
                    End If
                    '描画
                    e.Graphics.DrawImage(PictureBox21.Image, 100, 87, imgw, imgh)

                End If

                imgw = 80 '幅
                imgh = 60 '高さ

                '[PictureBox22] 
                If Not PictureBox22.Image Is Nothing Then
                    myWidth = PictureBox22.Width
                    myHeight = PictureBox22.Height
                    ratioW = myWidth / imgw '幅の比率
                    ratioH = myHeight / imgh '高さの比率
                    '縮小率
                    If ratioW <= ratioH Then
                        '幅が小さくなる場合は、幅を合わせて縮小
                        imgw = imgh * CSng(myWidth / myHeight)
                    Else
                        '高さが小さくなる場合は、高さを合わせて縮小
                        imgh = imgw * CSng(myHeight / myWidth)
                    End If
                    '描画
                    e.Graphics.DrawImage(PictureBox22.Image, 15, 149, imgw, imgh)

                End If

                imgw = 80 '幅
                imgh = 60 '高さ

                '[PictureBox23] 
                If Not PictureBox23.Image Is Nothing Then
                    myWidth = PictureBox23.Width
                    myHeight = PictureBox23.Height
                    ratioW = myWidth / imgw '幅の比率
                    ratioH = myHeight / imgh '高さの比率
                    '縮小率
                    If ratioW <= ratioH Then
                        '幅が小さくなる場合は、幅を合わせて縮小
                        imgw = imgh * CSng(myWidth / myHeight)
                    Else
                        '高さが小さくなる場合は、高さを合わせて縮小
                        imgh = imgw * CSng(myHeight / myWidth)
                    End If
                    '描画
                    e.Graphics.DrawImage(PictureBox23.Image, 100, 149, imgw, imgh)

                End If

                imgw = 80 '幅
                imgh = 60 '高さ

                '[PictureBox24] 
                If Not PictureBox24.Image Is Nothing Then
                    myWidth = PictureBox24.Width
                    myHeight = PictureBox24.Height
                    ratioW = myWidth / imgw '幅の比率
                    ratioH = myHeight / imgh '高さの比率
                    '縮小率
                    If ratioW <= ratioH Then
                        '幅が小さくなる場合は、幅を合わせて縮小
                        imgw = imgh * CSng(myWidth / myHeight)
                    Else
                        '高さが小さくなる場合は、高さを合わせて縮小
                        imgh = imgw * CSng(myHeight / myWidth)
                    End If
                    '描画
                    e.Graphics.DrawImage(PictureBox24.Image, 15, 211, imgw, imgh)

                End If

                ' Slots print row by row, left then right, in the same order DrawSquerePrintImage
                ' fills them, so with fewer than eight crops the filled cells come first and the
                ' later cells stay blank.
                imgw = 80 '幅
                imgh = 60 '高さ

                '[PictureBox25] 
                If Not PictureBox25.Image Is Nothing Then
                    myWidth = PictureBox25.Width
                    myHeight = PictureBox25.Height
                    ratioW = myWidth / imgw '幅の比率
                    ratioH = myHeight / imgh '高さの比率
                    '縮小率
                    If ratioW <= ratioH Then
                        '幅が小さくなる場合は、幅を合わせて縮小
                        imgw = imgh * CSng(myWidth / myHeight)
                    Else
                        '高さが小さくなる場合は、高さを合わせて縮小
                        imgh = imgw * CSng(myHeight / myWidth)
                    End If
                    '描画
                    e.Graphics.DrawImage(PictureBox25.Image, 100, 211, imgw, imgh)

                End If

        End Select

    End Sub


    ''' <summary>
    ''' Passes to DeleteFiles the work folder that CopyFilesTotempimage copies into; the count in
    ''' TextBox6 is not refreshed here.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        DeleteFiles("C:\meldaria\tempimage")
    End Sub

    ''' <summary>
    ''' Crops the rectangle between the global start and end points out of the chosen source picture
    ''' and puts it into the first empty print slot. The key picks the source: Pic01 is PictureBox2,
    ''' Pic03 PictureBox6, Pic04 PictureBox7 and Pic05 PictureBox8. Each call fills at most one
    ''' slot, sizes that slot to the crop, and then calls the slot's display routine.
    ''' </summary>
    Public Sub DrawSquerePrintImage(ByVal pstrPicNo As String)
        Dim picWidth As Integer 'ピクチャボックスの幅
        Dim picHeight As Integer 'ピクチャボックスの高さ
        Dim img As Bitmap 'ピクチャボックスのイメージ
        Dim g As Graphics 'イメージに描画するGraphics

        ' Elements 1 to 4 hold left, top, right and bottom in that order; element 0 is not used.
        Dim dispprtcoord(4) As Integer

        ' This check runs for every key, so when PictureBox2 has no image the method returns even
        ' if the chosen source holds one.
        With PictureBox2
            If .Image Is Nothing = True Then Exit Sub 'イメージがセットされていない場合は処理中止
            picWidth = .Width
            picHeight = .Height
        End With


        'ピクチャボックスのイメージをクローンする。
        img = New Bitmap(PictureBox2.Image) 'ピクチャボックスのイメージを複製

        ' For a key outside these four cases the clone of PictureBox2 made above remains the
        ' source. Cloning into a new Bitmap lets the method dispose its copy after drawing while
        ' the source box keeps its own image.
        Select Case pstrPicNo
            Case "Pic01"
                With PictureBox2
                    If .Image Is Nothing = True Then Exit Sub 'イメージがセットされていない場合は処理中止
                    picWidth = .Width
                    picHeight = .Height
                End With
                'ピクチャボックスのイメージをクローンする。
                img = New Bitmap(PictureBox2.Image) 'ピクチャボックスのイメージを複製
            Case "Pic03"

                With PictureBox6
                    If .Image Is Nothing = True Then Exit Sub 'イメージがセットされていない場合は処理中止
                    picWidth = .Width
                    picHeight = .Height
                End With
                'ピクチャボックスのイメージをクローンする。
                img = New Bitmap(PictureBox6.Image) 'ピクチャボックスのイメージを複製

            Case "Pic04"

                With PictureBox7
                    If .Image Is Nothing = True Then Exit Sub 'イメージがセットされていない場合は処理中止
                    picWidth = .Width
                    picHeight = .Height
                End With
                'ピクチャボックスのイメージをクローンする。
                img = New Bitmap(PictureBox7.Image) 'ピクチャボックスのイメージを複製

            Case "Pic05"

                With PictureBox8
                    If .Image Is Nothing = True Then Exit Sub 'イメージがセットされていない場合は処理中止
                    picWidth = .Width
                    picHeight = .Height
                End With
                'ピクチャボックスのイメージをクローンする。
                img = New Bitmap(PictureBox8.Image) 'ピクチャボックスのイメージを複製
        End Select

        ' Both sides of the range must be at least 20 pixels, so a start x of 100 with an end x of
        ' 115 gives 15 and is rejected. These checks use absolute differences and run before the
        ' direction checks, so a reversed drag passes here and is refused below.
        If Math.Abs(gintXposEnd - gintXposStart) < 20 Then
            MsgBox("範囲指定が小さいです。")
            Exit Sub
        End If

        If Math.Abs(gintYposEnd - gintYposStart) < 20 Then
            MsgBox("範囲指定が小さいです。")
            Exit Sub
        End If

        dispprtcoord(1) = gintXposStart
        dispprtcoord(2) = gintYposStart
        dispprtcoord(3) = gintXposEnd
        dispprtcoord(4) = gintYposEnd

        ' The start point must be the top-left corner; together with the size checks, this means
        ' the rectangle's width and height are each at least 20, so the slot bitmap below has a
        ' valid size.
        If gintXposStart > gintXposEnd Then
            MsgBox("左上から右下に範囲指定して下さい")
            Exit Sub
        End If

        If gintYposStart > gintYposEnd Then
            MsgBox("左上から右下に範囲指定して下さい")
            Exit Sub
        End If

        ' Coordinates are pixels of the source image, as the GraphicsUnit.Pixel draw below uses
        ' them. Example: start (10, 20) and end (110, 95) give Rectangle(10, 20, 100, 75), and the
        ' slot becomes a 100 x 75 bitmap.
        Dim rectImage As Rectangle = New Rectangle(dispprtcoord(1), dispprtcoord(2), dispprtcoord(3) - dispprtcoord(1), dispprtcoord(4) - dispprtcoord(2))

        ' Slots are tried in order from PictureBox18 to PictureBox25, and the first one without an
        ' image takes the crop; each branch ends with Exit Sub, so later slots are not touched in
        ' the same call.
        If PictureBox18.Image Is Nothing = True Then
            With PictureBox18
                ' The slot gets a fresh bitmap exactly the size of the crop, and AutoSize keeps
                ' the box at that size, which PrintPage relies on when it reads the box's Width
                ' and Height as the image's proportions.
                .Width = dispprtcoord(3) - dispprtcoord(1)
                .Height = dispprtcoord(4) - dispprtcoord(2)

                'ボタンの表示画像を設定する。
                .Image = New Bitmap(dispprtcoord(3) - dispprtcoord(1), dispprtcoord(4) - dispprtcoord(2))

                'ボタンの表示画像に合わせて表示画像サイズを調節する。
                .SizeMode = PictureBoxSizeMode.AutoSize

                'ボタンの表示画像に描画するGraphicsを作成する。
                g = Graphics.FromImage(.Image)
            End With


            'ボタンの画像上に現在の画像の指定領域の内容を描画する。
            g.DrawImage(img, 0, 0, rectImage, GraphicsUnit.Pixel)

            '描画終了と同時にメモリ開放
            img.Dispose()
            g.Dispose()

            ' Each slot has its own display routine: 18 calls the one for 10, 19 the one for 11,
            ' and so on up to 25 for 17. It runs only after the slot image is complete and its
            ' Graphics is disposed.
            Call DispPic18toPic10()
            Exit Sub

        End If

        If PictureBox19.Image Is Nothing = True Then
            With PictureBox19
                .Width = dispprtcoord(3) - dispprtcoord(1)
                .Height = dispprtcoord(4) - dispprtcoord(2)

                'ボタンの表示画像を設定する。
                .Image = New Bitmap(dispprtcoord(3) - dispprtcoord(1), dispprtcoord(4) - dispprtcoord(2))

                'ボタンの表示画像に合わせて表示画像サイズを調節する。
                .SizeMode = PictureBoxSizeMode.AutoSize

                'ボタンの表示画像に描画するGraphicsを作成する。
                g = Graphics.FromImage(.Image)
            End With


            'ボタンの画像上に現在の画像の指定領域の内容を描画する。
            g.DrawImage(img, 0, 0, rectImage, GraphicsUnit.Pixel)

            '描画終了と同時にメモリ開放
            img.Dispose()
            g.Dispose()

            Call DispPic19toPic11()
            Exit Sub

        End If


        If PictureBox20.Image Is Nothing = True Then
            With PictureBox20
                .Width = dispprtcoord(3) - dispprtcoord(1)
                .Height = dispprtcoord(4) - dispprtcoord(2)

                'ボタンの表示画像を設定する。
                .Image = New Bitmap(dispprtcoord(3) - dispprtcoord(1), dispprtcoord(4) - dispprtcoord(2))

                'ボタンの表示画像に合わせて表示画像サイズを調節する。
                .SizeMode = PictureBoxSizeMode.AutoSize

                'ボタンの表示画像に描画するGraphicsを作成する。
                g = Graphics.FromImage(.Image)
            End With


            'ボタンの画像上に現在の画像の指定領域の内容を描画する。
            g.DrawImage(img, 0, 0, rectImage, GraphicsUnit.Pixel)

            '描画終了と同時にメモリ開放
            img.Dispose()
            g.Dispose()

            Call DispPic20toPic12()
            Exit Sub

        End If


        If PictureBox21.Image Is Nothing = True Then
            With PictureBox21
                .Width = dispprtcoord(3) - dispprtcoord(1)
                .Height = dispprtcoord(4) - dispprtcoord(2)

                'ボタンの表示画像を設定する。
                .Image = New Bitmap(dispprtcoord(3) - dispprtcoord(1), dispprtcoord(4) - dispprtcoord(2))

                'ボタンの表示画像に合わせて表示画像サイズを調節する。
                .SizeMode = PictureBoxSizeMode.AutoSize

                'ボタンの表示画像に描画するGraphicsを作成する。
                g = Graphics.FromImage(.Image)
            End With


            'ボタンの画像上に現在の画像の指定領域の内容を描画する。
            g.DrawImage(img, 0, 0, rectImage, GraphicsUnit.Pixel)

            '描画終了と同時にメモリ開放
            img.Dispose()
            g.Dispose()

            Call DispPic21toPic13()
            Exit Sub

        End If


        If PictureBox22.Image Is Nothing = True Then
            With PictureBox22
                .Width = dispprtcoord(3) - dispprtcoord(1)
                .Height = dispprtcoord(4) - dispprtcoord(2)

                'ボタンの表示画像を設定する。
                .Image = New Bitmap(dispprtcoord(3) - dispprtcoord(1), dispprtcoord(4) - dispprtcoord(2))

                'ボタンの表示画像に合わせて表示画像サイズを調節する。
                .SizeMode = PictureBoxSizeMode.AutoSize

                'ボタンの表示画像に描画するGraphicsを作成する。
                g = Graphics.FromImage(.Image)
            End With


            'ボタンの画像上に現在の画像の指定領域の内容を描画する。
            g.DrawImage(img, 0, 0, rectImage, GraphicsUnit.Pixel)

            '描画終了と同時にメモリ開放
            img.Dispose()
            g.Dispose()

            Call DispPic22toPic14()
            Exit Sub

        End If


        If PictureBox23.Image Is Nothing = True Then
            With PictureBox23
                .Width = dispprtcoord(3) - dispprtcoord(1)
                .Height = dispprtcoord(4) - dispprtcoord(2)

                'ボタンの表示画像を設定する。
                .Image = New Bitmap(dispprtcoord(3) - dispprtcoord(1), dispprtcoord(4) - dispprtcoord(2))

                'ボタンの表示画像に合わせて表示画像サイズを調節する。
                .SizeMode = PictureBoxSizeMode.AutoSize

                'ボタンの表示画像に描画するGraphicsを作成する。
                g = Graphics.FromImage(.Image)
            End With


            'ボタンの画像上に現在の画像の指定領域の内容を描画する。
            g.DrawImage(img, 0, 0, rectImage, GraphicsUnit.Pixel)

            '描画終了と同時にメモリ開放
            img.Dispose()
            g.Dispose()

            Call DispPic23toPic15()
            Exit Sub

        End If

        If PictureBox24.Image Is Nothing = True Then
            With PictureBox24
                .Width = dispprtcoord(3) - dispprtcoord(1)
                .Height = dispprtcoord(4) - dispprtcoord(2)

                'ボタンの表示画像を設定する。
                .Image = New Bitmap(dispprtcoord(3) - dispprtcoord(1), dispprtcoord(4) - dispprtcoord(2))

                'ボタンの表示画像に合わせて表示画像サイズを調節する。
                .SizeMode = PictureBoxSizeMode.AutoSize

                'ボタンの表示画像に描画するGraphicsを作成する。
                g = Graphics.FromImage(.Image)
            End With


            'ボタンの画像上に現在の画像の指定領域の内容を描画する。
            g.DrawImage(img, 0, 0, rectImage, GraphicsUnit.Pixel)

            '描画終了と同時にメモリ開放
            img.Dispose()
            g.Dispose()

            Call DispPic24toPic16()
            Exit Sub

        End If

        ' This is the last slot; when all eight already hold images none of these branches runs,
        ' and the call ends without placing the crop.
        If PictureBox25.Image Is Nothing = True Then
            With PictureBox25
                .Width = dispprtcoord(3) - dispprtcoord(1)
                .Height = dispprtcoord(4) - dispprtcoord(2)

                'ボタンの表示画像を設定する。
                .Image = New Bitmap(dispprtcoord(3) - dispprtcoord(1), dispprtcoord(4) - dispprtcoord(2))

                'ボタンの表示画像に合わせて表示画像サイズを調節する。
                .SizeMode = PictureBoxSizeMode.AutoSize

                'ボタンの表示画像に描画するGraphicsを作成する。
                g = Graphics.FromImage(.Image)
            End With


            'ボタンの画像上に現在の画像の指定領域の内容を描画する。
            g.DrawImage(img, 0, 0, rectImage, GraphicsUnit.Pixel)

            '描画終了と同時にメモリ開放
            img.Dispose()
            g.Dispose()

            Call DispPic25toPic17()
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Opens Form3 modally through its default instance, and this handler continues only after that
    ''' form closes.
    ''' </summary>
    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        Form3.ShowDialog()
    End Sub

End Class
