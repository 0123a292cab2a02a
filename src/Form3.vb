' Lets the user pick an image or .dcm file, lists every image file in that file's folder, and
' shows a selected entry. Button2 fills ListView1 with one row per matching file and creates
' NewDCM and NewJPG subfolders there. Button3 reads the name and folder of the selected row and
' chooses a path by extension: .dcm files go through ConvDcmToBmp and the fixed temp RGB.bmp, and
' other images are drawn directly. Either path then calls Pic3ToPic1 and Pic3ToPic2. Form3_Load
' must run first, because it creates the ListView1 columns whose order Button3 depends on.
Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox37 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents TextBox41 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox40 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox39 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox38 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label

    '閉じるボタン
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim Dirpath As String
        Dim strPath As String = ""
        Dim CountStr As Integer
        Dim Count As Integer

        TextBox37.Text = ""
        ListView1.Items.Clear()
        ListView2.Items.Clear()

        Dim ofd As New OpenFileDialog()

        '最初のフォルダを指定する
        ofd.InitialDirectory = "c:\"

        '[ファイルの種類]に表示される選択肢を指定する
        '指定しないとすべてのファイルが表示される
        ofd.Filter = "Image files (*.dcm;*.BMP;*.JPG;*.PNG)|*.dcm;*.bmp;*.jpg;*.png|All files (*.*)|*.*"
        '[ファイルの種類]ではじめに選択されるものを指定する
        ofd.FilterIndex = 1
        '[ダイアログを閉じる前に現在のディレクトリを復元]をオンにする
        ofd.RestoreDirectory = True

        If ofd.ShowDialog() = DialogResult.OK Then
            'OKボタンがクリックされたとき
            Dim strFileName As String
            Dim strPathParts() As String
            Dim Cnt2 As Integer
            strFileName = ofd.FileName

            ' Rebuilds the folder from every part except the last, each followed by "\". For
            ' example, "C:\img\a.dcm" gives "C:\img\". If the dialog is cancelled, strPath stays
            ' "".
            strPathParts = strFileName.Split("\"c, "/"c)
            If strPathParts.GetLowerBound(0) < strPathParts.GetUpperBound(0) Then
                For Cnt2 = strPathParts.GetLowerBound(0) To strPathParts.GetUpperBound(0) - 1
                    strPath = strPath & strPathParts(Cnt2) & "\"
                Next Cnt2
            End If
        End If
        CountStr = Len(strPath)
        ' Only a path longer than a drive root is trimmed and shown. "C:\img\" has length 7, so
        ' GetLeftString receives 6. A root such as "C:\" has length 3 and is skipped.
        If CountStr > 3 Then
            strPath = GetLeftString(strPath, CountStr - 1)
            TextBox37.Text = strPath
        End If
        ofd = Nothing

        ' Stops on cancel or for a file in a drive root, so files in a root folder are never
        ' listed and no subfolders are made there.
        If Len(strPath) <= 3 Then
            Exit Sub
        End If

        Count = 0
        Dim di As New System.IO.DirectoryInfo(strPath)
        For Each f As System.IO.FileInfo In di.GetFiles()
            ' The match is case-sensitive and covers only all-lower or all-upper extensions. A
            ' file ending in ".Jpg" is skipped.
            Select Case f.Extension
                Case ".dcm", ".DCM", ".bmp", ".jpg", ".png", ".BMP", ".JPG", ".PNG"
                Case Else
                    Continue For
            End Select
            With ListView1
                ' The list was cleared above and Count grows by one per added row, so Items(Count)
                ' is always the row just added. The empty text sits in the zero-width first
                ' column.
                .Items.Add("", Count)
                .Items(Count).SubItems.Add(f.Name)
                .Items(Count).SubItems.Add(strPath)
            End With
            Count = Count + 1
        Next f
        '「NewDCM」フォルダをない時、作成
        Dirpath = strPath & "\NewDCM"
        System.IO.Directory.CreateDirectory(Dirpath)
        '「NewJPG」フォルダをない時、作成
        Dirpath = strPath & "\NewJPG"
        System.IO.Directory.CreateDirectory(Dirpath)
    End Sub

    Private Sub OnInisetLV01()
        'UP
        With ListView1
            .View = View.Details                                       'ビュー・モードの設定
            ' A zero-width first column hides the item text. The file name lands in SubItems(1)
            ' and the folder in SubItems(2), which Button3 reads back.
            .Columns.Add("", 0, HorizontalAlignment.Left)
            .Columns.Add("ファイル名", 500, HorizontalAlignment.Left)
            .Columns.Add("パス(Path)", 500, HorizontalAlignment.Left)
        End With
    End Sub

    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both lists get their columns before any file is loaded, since Button2 and Button3 depend
        ' on that column layout.
        OnInisetLV01()                 'DataGridView1_ListView01
        OnInisetLV02()                 'DataGridView2_ListView02
        With Me.ComboBox1
            .Items.Clear()
            .Items.Add("ES")
            .Items.Add("US")
            .Items.Add("CT")
            .Items.Add("MR")
            .Items.Add("CR")
            .Items.Add("MG")
            .Items.Add("DR")
            .Items.Add("SC")
            .Items.Add("DX")
            .Items.Add("OT")
            .Items.Add("ECG")
            .Text = "ES"
        End With

        With Me.ComboBox2
            .Items.Clear()
            .Items.Add("8")
            .Items.Add("9")
            .Items.Add("10")
            .Items.Add("11")
            .Items.Add("12")
            .Items.Add("14")
            .Items.Add("16")
            .Items.Add("18")
            .Items.Add("20")
            .Text = "10"
        End With

        With Me.ComboBox3
            .Items.Clear()
            .Items.Add("黒")
            .Items.Add("橙")
            .Items.Add("桃")
            .Items.Add("赤")
            .Items.Add("白")
            .Items.Add("青")
            .Items.Add("背景なし")
            .Text = "黒"
        End With

        With Me.ComboBox4
            .Items.Clear()
            .Items.Add("黒")
            .Items.Add("橙")
            .Items.Add("桃")
            .Items.Add("赤")
            .Items.Add("白")
            .Items.Add("青")
            .Text = "白"
        End With

        With Me.ComboBox5
            .Items.Clear()
            .Items.Add("jpg")
            .Items.Add("bmp")
            .Items.Add("png")
            .Text = "jpg"
        End With
        Me.RadioButton1.Checked = True
    End Sub

    Private Sub OnInisetLV02()
        'UP
        With ListView2
            .View = View.Details                                       'ビュー・モードの設定
            ' Has five columns. The two unnamed 40-pixel columns sit between the tag name and its
            ' data.
            .Columns.Add("Tag", 80, HorizontalAlignment.Left)
            .Columns.Add("TagName", 200, HorizontalAlignment.Left)
            .Columns.Add("", 40, HorizontalAlignment.Left)
            .Columns.Add("", 40, HorizontalAlignment.Left)
            .Columns.Add("TagData", 1000, HorizontalAlignment.Left)
        End With
    End Sub

    Private Sub ListView1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.Click
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Only indexes 1 and 2 are used: 1 holds the full file path and 2 holds the bare file
        ' name.
        Dim strAPath(10) As String
        Dim Items As Integer = ListView1.Items.Count
        If Items = 0 Then Exit Sub
        ' Nothing happens without a selection, because the path is read from the first selected
        ' row.
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        ' The temp folder is cleared before any conversion, so an earlier RGB.bmp cannot be drawn
        ' for the new file.
        DeleteFiles("C:\meldaria\temp") ' TEMP 初期化
        strAPath(1) = ListView1.SelectedItems(0).SubItems(2).Text & "\" & ListView1.SelectedItems(0).SubItems(1).Text
        strAPath(2) = ListView1.SelectedItems(0).SubItems(1).Text & ""
        '拡張子
        Dim strExt As String = GetRightString(strAPath(1), 3)
        If strExt = "dcm" Or strExt = "DCM" Then
            ' The .dcm branch draws the fixed temp RGB.bmp instead of the chosen file, so it
            ' relies on ConvDcmToBmp producing that file. ListView2 is not cleared on this branch.
            ConvDcmToBmp(strAPath(1), strAPath(2)) 'BMPに変換
            DrawImage("C:\meldaria\temp\RGB.bmp")
            Call Pic3ToPic1()
            Call Pic3ToPic2()
        ElseIf strExt = "jpg" Or strExt = "JPG" Or strExt = "bmp" Or strExt = "BMP" Or strExt = "png" Or strExt = "PNG" Then
            ' Plain images clear ListView2, so no entries from an earlier .dcm file remain beside
            ' a bitmap.
            ListView2.Items.Clear()
            DrawImage(strAPath(1))
            Call Pic3ToPic1()
            Call Pic3ToPic2()
        Else
            Exit Sub
        End If
    End Sub

End Class
