' Loads a folder of images into the form's viewer and shows the first of them. Button2_Click takes
' the folder of a file the user picks, then clears the picture boxes, the text boxes and the
' per-image table. It then gathers that folder into the fixed bmpimage working folder: DICOM files
' go through ConvDcmToBmp, and BMP, JPG and PNG files are copied. Finally it walks the working
' folder, numbering the image files from 1. The file whose number matches TextBox1, and the files
' after it for multi-pane layouts, go into the picture boxes that gstrMode selects.
Imports System.IO

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only PictureBox1, 3, 4 and 5 are sized or positioned on screen here; PictureBox2, 6, 7 and 8
    ''' are only cleared, and each one is paired with a display box through the DispOneImagePicN and
    ''' DispPicNtoPicM calls.
    ''' </summary>
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents PictureBox26 As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' Reset to 1 on each load and incremented only for DICOM files, so after a load it equals the
    ''' number of .dcm files plus one.
    ''' </summary>
    Private gintImageCnt As Integer
    ''' <summary>
    ''' The bounds are upper indices, so the table holds 1201 by 201 strings; the reset loop clears
    ''' only indices 1 and up, leaving row 0 and column 0 untouched.
    ''' </summary>
    Private gstrPatZoku(1200, 200) As String
    ''' <summary>
    ''' Two-character layout code read by the display Select Case: "11" is one pane, "21" two side
    ''' by side, "12" two stacked, "22" a two-by-two grid.
    ''' </summary>
    Private gstrMode As String

#Region "基本処理"
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the whole load in order: pick a file, clear state, import the folder, then display. It
    ''' returns before changing anything if no folder was obtained.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim OrgPath As String = ""
        Dim SavePath As String

        Dim intImageCnt As Integer
        Dim strPathParts() As String
        Dim i As Integer
        Dim intCnt As Integer
        Dim intMaxWidth As Integer

        Dim strExt As String

        Dim intMaxHeight As Integer

        '最大サイズ設定
        intMaxWidth = Me.Width - 160
        ' These bounds give the display area, the form less a 160-pixel margin across and 42 down;
        ' every centring formula below uses them, and halves of them split the area into panes
        ' that start at Left 146.
        intMaxHeight = Me.Height - 42

        Dim objDlg As New OpenFileDialog

        'フォルダ選択ダイアログ
        With objDlg
            .InitialDirectory = "c:\"
            .Filter = "Image files (*.dcm;*.BMP;*.JPG;*.PNG)|*.dcm;*.bmp;*.jpg;*.png|All files (*.*)|*.*"
            .FilterIndex = 1
            .RestoreDirectory = True

            ' Only the folder of the chosen file is used; the file itself merely identifies that
            ' folder.
            If objDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim strFileName As String = objDlg.FileName

                ' Splits on both separators and rejoins all but the last part with backslashes,
                ' e.g. "C:\img\a.dcm" gives "C:\img\"; a name with no separator leaves OrgPath
                ' empty.
                strPathParts = strFileName.Split("\"c, "/"c)

                If strPathParts.GetLowerBound(0) < strPathParts.GetUpperBound(0) Then
                    For i = strPathParts.GetLowerBound(0) To strPathParts.GetUpperBound(0) - 1
                        OrgPath = OrgPath & strPathParts(i) & "\"
                    Next
                End If

            End If
        End With

        ' A cancelled dialog leaves OrgPath empty, so the method stops before any image or setting
        ' is cleared.
        If Len(OrgPath) < 2 Then Exit Sub

        '全終了
        With PictureBox1
            ' Each image is disposed before being unhooked, so its bitmap resources are released
            ' now rather than at garbage collection.
            If .Image IsNot Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With
        With PictureBox2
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
        With PictureBox6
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
        With PictureBox7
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
        With PictureBox8
            If .Image IsNot Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        ' Button14's click handler runs synchronously here, before PictureBox1 is resized and the
        ' text boxes are reset.
        Button14.PerformClick()
        PictureBox1.Width = Me.Width - 160
        PictureBox1.Height = Me.Height - 30

        TextBox1.Text = "0"
        TextBox2.Text = "0"
        TextBox3.Text = ""
        TextBox4.Text = ""

        ' A new load always starts in the single-pane layout.
        gstrMode = "11"

        SavePath = "C:\meldaria\bmpimage"
        ' CreateDirectory does nothing when the folder already exists, so these calls can run on
        ' every load.
        System.IO.Directory.CreateDirectory(SavePath & "\")
        '一時フォルダの生成
        SavePath = "C:\meldaria\temp"
        System.IO.Directory.CreateDirectory(SavePath & "\")
        '出力パス
        If OrgPath <> "C:\meldaria\bmpimage\" Then

            ' Skipped when the user picked the working folder itself, since that folder is then
            ' the source being loaded.
            Call DeleteFiles("C:\meldaria\bmpimage")

        End If
        ' Clears the per-image table so entries from a previously loaded folder do not carry over.
        For i = 1 To 1200
            Dim iRefCnt2 As Integer
            For iRefCnt2 = 1 To 200
                gstrPatZoku(i, iRefCnt2) = ""
            Next
        Next
        gintImageCnt = 1
        ' During loading, TextBox2 shows every file in the folder, of any type; after the loop it
        ' is replaced by the count of files actually taken.
        intImageCnt = System.IO.Directory.GetFiles(OrgPath).Length
        TextBox2.Text = intImageCnt
        Label2.Text = "読込中"
        intCnt = 0
        Dim dir As DirectoryInfo = New DirectoryInfo(OrgPath)
        Dim fiListA As FileInfo
        For Each fiListA In dir.GetFiles()
            strExt = fiListA.Extension
            ' Extensions are compared as exact strings, so only all-lower or all-upper spellings
            ' match; ".Dcm" or ".jpeg" fall through and are neither counted nor imported.
            If strExt = ".dcm" OrElse strExt = ".DCM" Then
                ConvDcmToBmp(fiListA.FullName, fiListA.Name)
                intCnt = intCnt + 1
                gintImageCnt = gintImageCnt + 1
            ElseIf strExt = ".bmp" OrElse strExt = ".jpg" OrElse strExt = ".png" OrElse strExt = ".BMP" OrElse strExt = ".JPG" OrElse strExt = ".PNG" Then
                '取り込み
                If OrgPath <> "C:\meldaria\bmpimage\" Then
                    ' Overwrite is on, so a file of the same name already in the working folder is
                    ' replaced.
                    System.IO.File.Copy(fiListA.FullName, "C:\meldaria\bmpimage\" & fiListA.Name, True)
                End If
                intCnt = intCnt + 1
            End If
            TextBox1.Text = intCnt
            ' DoEvents lets the form repaint the running count between files, and it also
            ' processes any user input while the load is in progress.
            System.Windows.Forms.Application.DoEvents()
        Next

        Label2.Text = "表示No"
        ' If no file was recognised, TextBox1 becomes 0 and iPageno becomes 0, which never equals
        ' iPagemode (it starts at 1), so nothing is displayed.
        If intCnt >= 1 Then
            TextBox1.Text = "1"
        Else
            TextBox1.Text = "0"
        End If
        TextBox2.Text = intCnt

        Dim iPagemode As Integer
        Dim iPageno As Integer
        iPagemode = 1
        ' iPageno is the 1-based position, within the working folder's listing, of the first image
        ' to show.
        iPageno = Val(TextBox1.Text & "")
        '表示
        Dim fiListB As FileInfo
        ' The display pass lists the working folder, not OrgPath, so it also sees any images
        ' already present there.
        Dim dir2 As DirectoryInfo = New DirectoryInfo("C:\meldaria\bmpimage\")
        For Each fiListB In dir2.GetFiles()
            strExt = fiListB.Extension
            ' Any extension outside the six spellings jumps to skip, bypassing the iPagemode
            ' increment, so only image files receive a position number.
            If strExt <> ".bmp" Then
                If strExt <> ".jpg" Then
                    If strExt <> ".png" Then
                        If strExt <> ".BMP" Then
                            If strExt <> ".JPG" Then
                                If strExt <> ".PNG" Then
                                    GoTo skip
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' In each layout the file at position iPageno goes into the first pane and the
            ' following positions go into the remaining panes; because iPagemode counts positions,
            ' each pane matches exactly one file.
            Select Case gstrMode
                Case "11"
                    If iPagemode = iPageno Then
                        '1-1
                        DispOneImagePic2(fiListB.FullName)
                        DispPic2toPic1(fiListB.FullName)
                        Dim intX As Integer
                        Dim intY As Integer
                        intX = PictureBox1.Width
                        intY = PictureBox1.Height
                        ' Centres the image in the pane. For example, a 1000-wide form gives
                        ' intMaxWidth 840, so a 600-wide image gets Left 146 + 120 = 266. A 700-high
                        ' form gives intMaxHeight 658, so a 400-high image gets Top 3 + 129 = 132. The
                        ' division yields a Double that is rounded when stored in Left or Top.
                        PictureBox1.Left = 146 + ((intMaxWidth - intX) / 2)
                        PictureBox1.Top = 3 + (((intMaxHeight) - intY) / 2)
                    End If
                    iPagemode = iPagemode + 1
                ' Two panes side by side, each centred in half the width. With intMaxWidth 840 and
                ' a 300-wide image, the left pane gets Left 146 + (420 - 300) / 2 = 206, and the
                ' right pane adds 420 to give 626.
                Case "21"
                    If iPagemode = iPageno Then
                        '2-1
                        DispOneImagePic2(fiListB.FullName)
                        DispPic2toPic1(fiListB.FullName)
                        Dim intX As Integer
                        Dim intY As Integer
                        intX = PictureBox1.Width
                        intY = PictureBox1.Height
                        PictureBox1.Left = 146 + (((intMaxWidth / 2) - intX) / 2)
                        PictureBox1.Top = 3 + (((intMaxHeight) - intY) / 2)
                    End If
                    If iPagemode = iPageno + 1 Then
                        DispOneImagePic6(fiListB.FullName)
                        DispPic6toPic3(fiListB.FullName)
                        Dim intX As Integer
                        Dim intY As Integer
                        intX = PictureBox3.Width
                        intY = PictureBox3.Height
                        PictureBox3.Left = 146 + (((intMaxWidth / 2) - intX) / 2) + (intMaxWidth / 2)
                        PictureBox3.Top = 3 + (((intMaxHeight) - intY) / 2)
                    End If
                    iPagemode = iPagemode + 1
                ' Two panes stacked, each full width and half height. With intMaxHeight 658 and a
                ' 200-high image, Top is 3 + 64.5 = 67.5, stored as 68; the lower pane adds 329.
                Case "12"
                    If iPagemode = iPageno Then
                        DispOneImagePic2(fiListB.FullName)
                        DispPic2toPic1(fiListB.FullName)
                        Dim intX As Integer
                        Dim intY As Integer
                        intX = PictureBox1.Width
                        intY = PictureBox1.Height
                        PictureBox1.Left = 146 + ((intMaxWidth - intX) / 2)
                        PictureBox1.Top = 3 + (((intMaxHeight / 2) - intY) / 2)
                    End If
                    If iPagemode = iPageno + 1 Then
                        DispOneImagePic6(fiListB.FullName)
                        DispPic6toPic3(fiListB.FullName)
                        Dim intX As Integer
                        Dim intY As Integer
                        intX = PictureBox3.Width
                        intY = PictureBox3.Height
                        PictureBox3.Left = 146 + ((intMaxWidth - intX) / 2)
                        PictureBox3.Top = 3 + (((intMaxHeight / 2) - intY) / 2) + (intMaxHeight / 2)
                    End If
                    iPagemode = iPagemode + 1
                ' Two-by-two grid: iPageno goes top-left, +1 top-right, +2 bottom-left and +3
                ' bottom-right, each pane offset by half the width and/or half the height.
                Case "22"
                    If iPagemode = iPageno Then
                        DispOneImagePic2(fiListB.FullName)
                        DispPic2toPic1(fiListB.FullName)
                        Dim intX As Integer
                        Dim intY As Integer
                        intX = PictureBox1.Width
                        intY = PictureBox1.Height
                        PictureBox1.Left = 146 + (((intMaxWidth / 2) - intX) / 2)
                        PictureBox1.Top = 3 + (((intMaxHeight / 2) - intY) / 2)
                    End If
                    If iPagemode = iPageno + 1 Then
                        DispOneImagePic6(fiListB.FullName)
                        DispPic6toPic3(fiListB.FullName)
                        Dim intX As Integer
                        Dim intY As Integer
                        intX = PictureBox3.Width
                        intY = PictureBox3.Height
                        PictureBox3.Left = 146 + (((intMaxWidth / 2) - intX) / 2) + (intMaxWidth / 2)
                        PictureBox3.Top = 3 + (((intMaxHeight / 2) - intY) / 2)
                    End If
                    If iPagemode = iPageno + 2 Then
                        DispOneImagePic7(fiListB.FullName)
                        DispPic7toPic4(fiListB.FullName)
                        Dim intX As Integer
                        Dim intY As Integer
                        intX = PictureBox4.Width
                        intY = PictureBox4.Height
                        PictureBox4.Left = 146 + (((intMaxWidth / 2) - intX) / 2)
                        PictureBox4.Top = 3 + (((intMaxHeight / 2) - intY) / 2) + (intMaxHeight / 2)
                    End If
                    If iPagemode = iPageno + 3 Then
                        DispOneImagePic8(fiListB.FullName)
                        DispPic8toPic5(fiListB.FullName)
                        Dim intX As Integer
                        Dim intY As Integer
                        intX = PictureBox5.Width
                        intY = PictureBox5.Height
                        PictureBox5.Left = 146 + (((intMaxWidth / 2) - intX) / 2) + (intMaxWidth / 2)
                        PictureBox5.Top = 3 + (((intMaxHeight / 2) - intY) / 2) + (intMaxHeight / 2)
                    End If
                    ' The position advances once per image file whether or not it matched a pane.
                    iPagemode = iPagemode + 1
            End Select
skip:
        Next
    End Sub

#End Region

End Class
