Imports System.Drawing.Imaging
Imports Dicom_JpgDispEdit

' Jobs 19 to 27: the editor window.
Public Class EditorTests
    Inherits FormTest

    ''' <summary>
    ''' Equals the path that NewFolder("editor") recreates, so the fixtures and the editor's output
    ''' folders land here.
    ''' </summary>
    Private Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "djde", "editor")

    ' Folder with an RGB DICOM (planar 1, long-length elements before its image tags), a PNG and a
    ' text file, listed in a shown editor.
    Private Shared Function Listed() As Form3
        Behind()
        NewFolder("editor")
        ' Three 384-byte planes (16 rows by 24 columns), one per colour; with planar configuration
        ' 1, every pixel reads as red 200, green 50, blue 10.
        Dim planes = Enumerable.Repeat(CByte(200), 384).Concat(Enumerable.Repeat(CByte(50), 384)).Concat(Enumerable.Repeat(CByte(10), 384)).ToArray()
        ' DicomImage sorts the long-length elements ahead of the patient and image tags, so the
        ' reader must step over their 4-byte lengths to reach rows, columns and pixels.
        WriteDicom(Path.Combine(Folder, "a.dcm"), False, DicomImage("20240118", "RGB1", "RGB", 8, 16, 24, planes, {&H280006, "US", US(1)}, LongLengthElements(0), LongLengthElements(1)))
        SaveImage(Path.Combine(Folder, "b.png"), 200, 150, Color.White, ImageFormat.Png)
        File.WriteAllText(Path.Combine(Folder, "notes.txt"), "")
        Dim f3 As New Form3
        f3.Show()
        ' Queued before the click, so the timer answers the modal open dialog with b.png; the
        ' editor then lists that file's folder.
        Answer(OpenFile(Path.Combine(Folder, "b.png")))
        f3.Button2.PerformClick()
        Return f3
    End Function

    Private Shared Sub ShowItem(f3 As Form3, name As String)
        For Each i As ListViewItem In f3.ListView1.Items
            ' Only the item whose second column equals name ends up selected; a name with no match
            ' leaves nothing selected.
            i.Selected = i.SubItems(1).Text = name
        Next
        f3.Button3.PerformClick()
    End Sub

    Private Shared Function Tags(f3 As Form3) As Dictionary(Of String, String)
        ' Maps the tag code in the first column to the value in the fifth; ToDictionary throws if
        ' a code repeats.
        Return f3.ListView2.Items.Cast(Of ListViewItem).ToDictionary(Function(i) i.Text, Function(i) i.SubItems(4).Text)
    End Function

    <Fact>
    Public Sub MainWindowOpensTheEditorAsADialog()
        Dim m = Behind()
        Dim shown As Form = Nothing
        ' Answer handles only a modal, visible form, so this handler running at all shows that
        ' Button18 used ShowDialog.
        Answer(Sub(f)
                   shown = f
                   CType(f, Form3).Button1.PerformClick()
               End Sub)
        m.Button18.PerformClick()
        Assert.IsType(Of Form3)(shown)
        Assert.False(shown.Visible)
    End Sub

    <Fact>
    Public Sub FolderListsItsImagesAndMakesTheOutputFolders()
        Dim f3 = Listed()
        ' notes.txt is left out, and sorting removes any dependence on listing order.
        Assert.Equal({"a.dcm", "b.png"}, f3.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).OrderBy(Function(n) n))
        Assert.All(f3.ListView1.Items.Cast(Of ListViewItem), Sub(i) Assert.Equal(Folder, Path.GetFullPath(i.SubItems(2).Text)))
        Assert.True(Directory.Exists(Path.Combine(Folder, "NewDCM")) AndAlso Directory.Exists(Path.Combine(Folder, "NewJPG")))
        Answer(OpenFile(Nothing))
        f3.Button2.PerformClick()
        Assert.Equal(0, f3.ListView1.Items.Count)
    End Sub

    <Fact>
    Public Sub ShowDisplaysTheSelectedFile()
        Dim f3 = Listed()
        ShowItem(f3, "a.dcm")
        Assert.Equal(New Size(24, 16), f3.PictureBox1.Size)
        ' Pixel (0,0) combines the first byte of each plane, so the planes must have been
        ' interleaved.
        Assert.Equal(Color.FromArgb(200, 50, 10).ToArgb(), CType(f3.PictureBox1.Image, Bitmap).GetPixel(0, 0).ToArgb())
        Assert.NotNull(f3.PictureBox2.Image)
        Dim t = Tags(f3)
        Assert.Equal("RGB1", t("00100010"))
        Assert.Equal("Patient's Name", f3.ListView2.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "00100010").SubItems(1).Text)
        Assert.Equal("OT", f3.ComboBox1.Text)
        Assert.Equal(New Date(2024, 1, 18), f3.DateTimePicker1.Value.Date)
        ' The temp BMP written from the DICOM must have header sizes that match its length.
        AssertBmpSizes("C:\meldaria\temp\RGB.bmp")
        ' A grey image whose BMP image size (144) has a low byte of 128 or more; the temp folder is
        ' cleared first, as the buttons do.
        Dim grey = Path.Combine(NewFolder("grey"), "m8.dcm")
        WriteDicom(grey, False, DicomImage("20240116", "M8", "MONOCHROME2", 8, 6, 5, New Byte(29) {}))
        ' Cleared so that the BMP checked next can only come from this 6-row, 5-column grey
        ' conversion.
        f3.DeleteFiles("C:\meldaria\temp")
        f3.ConvDcmToBmp(grey, "m8.dcm")
        AssertBmpSizes("C:\meldaria\temp\RGB.bmp")

        ' An image another program holds open for reading is still shown.
        Using held As New FileStream(Path.Combine(Folder, "b.png"), FileMode.Open, FileAccess.Read, FileShare.Read)
            ' The held stream lets other code open the file only for reading, so this works only
            ' if the editor opens it for reading alone.
            ShowItem(f3, "b.png")
        End Using
        Assert.Equal(New Size(200, 150), f3.PictureBox1.Size)
        Assert.Equal(0, f3.ListView2.Items.Count)
        Dim before = f3.PictureBox1.Image
        ShowItem(f3, "none")
        Assert.Same(before, f3.PictureBox1.Image)
    End Sub

    <Fact>
    Public Sub DragMarksTheCheckedAreaAndItsButtonClearsIt()
        Dim f3 = Listed()
        ShowItem(f3, "b.png")
        ' Each area: its radio button, its four corner boxes and its clear button.
        Dim areas = {(1, 9, 7), (2, 13, 8), (3, 17, 9), (4, 21, 10), (8, 25, 11), (5, 29, 12), (6, 33, 13), (7, 38, 17)}
        Dim box = Function(n As Integer) f3.Controls.Find("TextBox" & n, True)(0)
        For Each a In areas
            CType(f3.Controls.Find("RadioButton" & a.Item1, True)(0), RadioButton).Checked = True
            ' The handlers are private, so Invoke reaches them by reflection; each drag starts at
            ' y = 5 plus the radio number, so the areas can be told apart.
            Invoke(f3, "PictureBox1_MouseDown", f3.PictureBox1, Mouse(MouseButtons.Left, 10, 5 + a.Item1))
            Invoke(f3, "PictureBox1_MouseUp", f3.PictureBox1, Mouse(MouseButtons.Left, 60, 40))
            Assert.Equal({"10", CStr(5 + a.Item1), "60", "40"}, Enumerable.Range(a.Item2, 4).Select(Function(n) box(n).Text))
        Next
        ' x = 10 is the left edge of every rectangle, and y = 20 lies between all their tops (6 to
        ' 13) and the bottom at 40, so the marking shows in magenta.
        Assert.Equal(Color.Magenta.ToArgb(), CType(f3.PictureBox1.Image, Bitmap).GetPixel(10, 20).ToArgb())
        For Each a In areas
            CType(f3.Controls.Find("Button" & a.Item3, True)(0), Button).PerformClick()
            Assert.All(Enumerable.Range(a.Item2, 4), Sub(n) Assert.Equal("", box(n).Text))
        Next
    End Sub

    Private Shared Function CountColour(b As Bitmap, area As Rectangle, c As Color) As Integer
        Dim n = 0
        ' Right and Bottom are exclusive, so a 40 by 20 rectangle checks 800 pixels, each compared
        ' by exact ARGB value.
        For x = area.Left To area.Right - 1 : For y = area.Top To area.Bottom - 1
                If b.GetPixel(x, y).ToArgb() = c.ToArgb() Then n += 1
            Next : Next
        Return n
    End Function

    <Fact>
    Public Sub StampDrawsEachCompleteArea()
        Dim f3 = Listed()
        ShowItem(f3, "b.png")
        f3.TextBox9.Text = "20" : f3.TextBox10.Text = "20" : f3.TextBox11.Text = "120" : f3.TextBox12.Text = "60"
        f3.TextBox1.Text = "AB"
        ' Area 2 has only three of its four corners, so none of it may be drawn.
        f3.TextBox13.Text = "20" : f3.TextBox14.Text = "80" : f3.TextBox15.Text = "120"
        f3.TextBox2.Text = "CD"
        f3.ComboBox2.Text = "12" : f3.ComboBox3.Text = "赤" : f3.ComboBox4.Text = "白"
        f3.Button14.PerformClick()
        Dim b = CType(f3.PictureBox1.Image, Bitmap)
        Assert.Equal(Color.Red.ToArgb(), b.GetPixel(110, 55).ToArgb())
        ' Some of the 800 pixels at area 1's top left are white text; the cap of 700 rules out an
        ' area left blank white.
        Assert.InRange(CountColour(b, New Rectangle(20, 20, 40, 20), Color.White), 1, 700)
        ' No red above y = 20, so the background starts at the area's top.
        Assert.Equal(0, CountColour(b, New Rectangle(0, 0, 200, 20), Color.Red))
        ' All 7000 pixels of the incomplete area 2 keep the PNG's white.
        Assert.Equal(100 * 70, CountColour(b, New Rectangle(20, 80, 100, 70), Color.White))

        f3.ComboBox3.Text = "背景なし" : f3.ComboBox4.Text = "黒"
        f3.Button14.PerformClick()
        b = CType(f3.PictureBox1.Image, Bitmap)
        ' White again instead of the earlier red, so a stamp does not draw over the previous
        ' stamp's result.
        Assert.Equal(Color.White.ToArgb(), b.GetPixel(110, 55).ToArgb())
        Assert.InRange(CountColour(b, New Rectangle(20, 20, 40, 20), Color.Black), 1, 700)
    End Sub

    <Fact>
    Public Sub ConvertWritesImagesAndNewDicomFiles()
        Dim f3 = Listed()
        ' Area 1 runs from (1,1) to (20,14), so the pixel (16,12) checked below lies inside its
        ' blue background.
        f3.TextBox9.Text = "1" : f3.TextBox10.Text = "1" : f3.TextBox11.Text = "20" : f3.TextBox12.Text = "14"
        f3.ComboBox3.Text = "青"
        f3.TextBox2.Text = "PID42"
        f3.TextBox3.Text = "yamada taro"
        For Each ext In {"jpg", "bmp", "png"}
            f3.ComboBox5.Text = ext
            ' Closes the completion message box and records its text.
            Answer()
            f3.Button6.PerformClick()
            Assert.Equal("変換終了", Messages.Last())
            ' Each file's name takes the format's extension.
            For Each name In {"a." & ext, "b." & ext}
                Using img = LoadImage(Path.Combine(Folder, "NewJPG", name))
                    Assert.Equal(If(name.StartsWith("b"), New Size(200, 150), New Size(24, 16)), img.Size)
                    ' ImageFormatConverter names the format, e.g. Jpeg; lowercased and with jpeg
                    ' made jpg, the name must equal the extension.
                    Assert.Equal(ext, New ImageFormatConverter().ConvertToString(img.RawFormat).ToLower().Replace("jpeg", "jpg"))
                    Dim c = img.GetPixel(16, 12)
                    ' Loose bounds allow for JPEG compression shifting the blue.
                    Assert.True(c.B > 200 AndAlso c.R < 60, ext & " " & name & " " & c.ToString())
                End Using
            Next
        Next
        ' The PNG source produces no new DICOM file.
        Assert.Equal({"a.dcm"}, Directory.GetFiles(Path.Combine(Folder, "NewDCM")).Select(Function(f) Path.GetFileName(f)))

        ' The new file read back by the program's own reader.
        f3.ConvDcmToBmp(Path.Combine(Folder, "NewDCM", "a.dcm"), "a.dcm")
        Dim t = Tags(f3)
        ' Rows and columns are unchanged, the ID and name come from the text boxes with the name
        ' upper-cased, and modality and date carry over.
        Assert.Equal({"16", "24", "PID42", "YAMADA TARO", "OT", "20240118"}, {t("00280010"), t("00280011"), t("00100020"), t("00100010"), t("00080060"), t("00080020")})
        Using back = LoadImage("C:\meldaria\temp\RGB.bmp"), saved = LoadImage(Path.Combine(Folder, "NewJPG", "a.bmp"))
            ' Equality pixel for pixel shows that the stamped area is also written into the new
            ' DICOM's pixel data.
            For x = 0 To 23 : For y = 0 To 15
                    Assert.Equal(saved.GetPixel(x, y).ToArgb(), back.GetPixel(x, y).ToArgb())
                Next : Next
        End Using

        ' A shorter name gives a shorter file, with nothing of the longer one left after it.
        Dim longer = New FileInfo(Path.Combine(Folder, "NewDCM", "a.dcm")).Length
        f3.TextBox3.Text = "ab"
        Answer()
        f3.Button6.PerformClick()
        Assert.InRange(New FileInfo(Path.Combine(Folder, "NewDCM", "a.dcm")).Length, 1, longer - 1)
    End Sub

    <Fact>
    Public Sub ThumbnailListsAndPanelSizes()
        Dim f3 = Listed()
        f3.Button15.PerformClick()
        Assert.False(f3.PictureBox2.Visible)
        f3.Button15.PerformClick()
        Assert.True(f3.PictureBox2.Visible)
        ' Button16 toggles layouts: the first press gives text L, a 663-high tab control, a
        ' 590-high file list and Panel1 hidden; the second gives H, 217, a 144-high tag list and
        ' Panel1 shown.
        f3.Button16.PerformClick()
        Assert.Equal({"L", "663", "590", "False"}, {f3.Button16.Text, CStr(f3.TabControl1.Height), CStr(f3.ListView1.Height), CStr(f3.Panel1.Visible)})
        f3.Button16.PerformClick()
        Assert.Equal({"H", "217", "144", "True"}, {f3.Button16.Text, CStr(f3.TabControl1.Height), CStr(f3.ListView2.Height), CStr(f3.Panel1.Visible)})
        f3.Size = New Size(600, 400)
        ' A small form size leaves Panel1 at 982 by 437 instead of following the form.
        Assert.Equal(New Size(982, 437), f3.Panel1.Size)
        f3.Size = New Size(1300, 900)
        ' At a large size Panel1 follows the form, 44 narrower and 290 shorter.
        Assert.Equal(New Size(1300 - 44, 900 - 290), f3.Panel1.Size)
        f3.Button1.PerformClick()
        Assert.True(f3.IsDisposed)
    End Sub
End Class
