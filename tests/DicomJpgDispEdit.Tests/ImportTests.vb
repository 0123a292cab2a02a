Imports System.Drawing.Imaging

' Jobs 2 to 6: import by Open and by drop, paging, layouts and the magnifier.
Public Class ImportTests
    Inherits FormTest
    ''' <summary>
    ''' The 24 samples fill the 6 by 4 grid of m16.dcm row by row. 65000 sits past 32767 to test the
    ''' signed reading.
    ''' </summary>
    Private Shared ReadOnly Raw16 As Integer() = {0, 10, 50, 100, 104, 150, 200, 255, 300, 400, 65000, 1, 2, 3, 4, 5, 6, 7, 8, 9, 11, 12, 13, 14}

    ' A folder with MONOCHROME2 16 and 8 bit (the 8 bit one with long-length elements before its
    ' image tags), RGB planar 0 and 1, a JPG, a PNG and a text file.
    Private Shared Function MixedFolder() As String
        Dim d = NewFolder("mixed")
        ' Each sample becomes two bytes through US, in the order the form must read back as 16-bit
        ' pixels.
        Dim p16 = Raw16.SelectMany(Function(v) US(v)).ToArray()
        ' The fourth and fifth numbers are rows then columns, so m16 is 4 rows of 6. The extra
        ' elements give window centre 100, width 300, intercept 24 and slope 2.
        WriteDicom(Path.Combine(d, "m16.dcm"), False, DicomImage("20240115", "M16^TEST", "MONOCHROME2", 16, 4, 6, p16,
            {&H281050, "DS", "100"}, {&H281051, "DS", "300"}, {&H281052, "DS", "24"}, {&H281053, "DS", "2"}))
        ' m8 is 6 rows of 5 columns, and pixel n has the value n times 8, so any position can be
        ' checked by its index.
        WriteDicom(Path.Combine(d, "m8.dcm"), False, DicomImage("20240116", "M8^TEST", "MONOCHROME2", 8, 6, 5, Enumerable.Range(0, 30).Select(Function(v) CByte(v * 8)).ToArray(), LongLengthElements))
        ' Planar configuration 0 interleaves each pixel as R, G, B. Pixel v is (v·30, 100, 255 −
        ' v·30).
        WriteDicom(Path.Combine(d, "rgb0.dcm"), False, DicomImage("20240117", "RGB0", "RGB", 8, 2, 4, Enumerable.Range(0, 8).SelectMany(Function(v) {CByte(v * 30), CByte(100), CByte(255 - v * 30)}).ToArray(), {&H280006, "US", US(0)}))
        ' Planar configuration 1 stores all eight R values, then all G, then all B, so every pixel
        ' should come out as (200, 50, 10).
        WriteDicom(Path.Combine(d, "rgb1.dcm"), False, DicomImage("20240118", "RGB1", "RGB", 8, 2, 4, Enumerable.Repeat(CByte(200), 8).Concat(Enumerable.Repeat(CByte(50), 8)).Concat(Enumerable.Repeat(CByte(10), 8)).ToArray(), {&H280006, "US", US(1)}))
        SaveImage(Path.Combine(d, "a.jpg"), 10, 10, Color.Green, ImageFormat.Jpeg)
        SaveImage(Path.Combine(d, "b.png"), 12, 8, Color.Blue, ImageFormat.Png)
        File.WriteAllText(Path.Combine(d, "notes.txt"), "not an image")
        Return d
    End Function

    Private Shared Function ImageFiles() As FileInfo()
        ' Only extensions the import leaves in the working folder are counted, which is why the
        ' text file never appears.
        Return New DirectoryInfo(Work).GetFiles().Where(Function(f) {".bmp", ".jpg", ".png"}.Contains(f.Extension)).ToArray()
    End Function

    <Fact>
    Public Sub OpenImportsTheChosenFolder()
        Dim m = Behind()
        Dim d = MixedFolder()
        OpenWith(m, Path.Combine(d, "m8.dcm"))

        ' TextBox1 holds the current page and TextBox2 the number of imported images.
        Assert.Equal("1", m.TextBox1.Text)
        Assert.Equal("6", m.TextBox2.Text)
        ' Each DICOM file becomes a .bmp with the same base name, JPG and PNG files keep their
        ' names, and the text file is dropped. Ordinal ordering makes the comparison independent
        ' of file system order.
        Assert.Equal({"a.jpg", "b.png", "m16.bmp", "m8.bmp", "rgb0.bmp", "rgb1.bmp"}, ImageFiles().Select(Function(f) f.Name).OrderBy(Function(n) n, StringComparer.Ordinal))

        ' 16 bit: signed, then slope and intercept, then the window (centre 100, width 300), rows
        ' padded to 8.
        Using b = LoadImage(Work & "\m16.bmp")
            Assert.Equal(New Size(8, 4), b.Size)
            For i = 0 To Raw16.Length - 1
                ' Worked example: 100 gives 100·2+24 = 224, and 65000 reads as −536, giving −1048.
                Dim v As Long = If(Raw16(i) >= 32768, Raw16(i) - 65536, Raw16(i)) * 2 + 24
                ' The window maps centre − width/2 to 0 over a width of 300, clamped to 0..255.
                ' For example, 224 gives (224 − 100 + 150)·255/300 = 232.9, which rounds to 233,
                ' while −1048 clamps to 0.
                Dim expect = CInt(Math.Max(0, Math.Min(255, CLng((v - 100 + 150) * 255 / 300))))
                ' Sample i sits at column i Mod 6 and row i \ 6 of the 6-wide image.
                Assert.Equal(expect, CInt(b.GetPixel(i Mod 6, i \ 6).R))
            Next
            ' Column 7 lies in the padding past the six real columns and must stay black.
            Assert.Equal(Color.FromArgb(0, 0, 0).ToArgb(), b.GetPixel(7, 0).ToArgb())
        End Using
        Using b = LoadImage(Work & "\m8.bmp")
            ' At 5 columns, pixel (2, 1) is index 7, so its grey is 7·8 = 56.
            Assert.Equal(Color.FromArgb(7 * 8, 7 * 8, 7 * 8).ToArgb(), b.GetPixel(2, 1).ToArgb())
        End Using
        For Each f In {"m16", "m8", "rgb0", "rgb1"}
            AssertBmpSizes(Work & "\" & f & ".bmp")
        Next
        Using b = LoadImage(Work & "\rgb0.bmp")
            ' Pixel (1, 1) of a 4-wide image is index 5, giving (150, 100, 255 − 150).
            Assert.Equal(Color.FromArgb(150, 100, 105).ToArgb(), b.GetPixel(1, 1).ToArgb())
        End Using
        Using b = LoadImage(Work & "\rgb1.bmp")
            Assert.Equal(Color.FromArgb(200, 50, 10).ToArgb(), b.GetPixel(3, 1).ToArgb())
        End Using
        ' A JPG is copied byte for byte rather than re-encoded.
        Assert.Equal(File.ReadAllBytes(Path.Combine(d, "a.jpg")), File.ReadAllBytes(Work & "\a.jpg"))

        ' The first image of the working folder, fitted to the pane, with its DICOM data.
        Dim first = ImageFiles()(0)
        ' PictureBox2 holds the image at its file size, while PictureBox1 shows it scaled.
        Dim fitted = LoadImage(first.FullName).Size
        Assert.Equal(fitted, m.PictureBox2.Image.Size)
        ' The scale is the smaller of the width and height ratios to the pane area, so the whole
        ' image fits while keeping its aspect.
        Dim ratio = Math.Min((m.Width - 160) / fitted.Width, (m.Height - 30) / fitted.Height)
        Assert.Equal(CInt(fitted.Width * ratio), m.PictureBox1.Width)
        Assert.Equal(CInt(fitted.Height * ratio), m.PictureBox1.Height)
        Dim data As New Dictionary(Of String, String()) From {
            {"m16.bmp", {"20240115", "M16 TEST"}}, {"m8.bmp", {"20240116", "M8 TEST"}}, {"rgb0.bmp", {"20240117", "RGB0"}},
            {"rgb1.bmp", {"20240118", "RGB1"}}, {"a.jpg", {"", ""}}, {"b.png", {"", ""}}}
        ' The ^ between DICOM name parts is shown as a space. Non-DICOM images leave both boxes
        ' empty.
        Assert.Equal(data(first.Name), {m.TextBox3.Text, m.TextBox4.Text})
        ' The tag list holds the (0028,0010) entry only when the first image came from a DICOM
        ' file.
        Assert.Equal(If(first.Extension = ".bmp", 1, 0), m.ListView2.Items.Cast(Of ListViewItem).Count(Function(i) i.Text.StartsWith("(00280010) ")))

        ' A cancelled dialog changes nothing; a folder with no image gives 0 and 0.
        OpenWith(m, Nothing)
        Assert.Equal(6, ImageFiles().Length)
        Assert.Equal("1", m.TextBox1.Text)
        Dim empty = NewFolder("empty")
        File.WriteAllText(Path.Combine(empty, "notes.txt"), "")
        ' Opening a folder whose only file is text clears the working folder and resets both
        ' counters to 0.
        OpenWith(m, Path.Combine(empty, "notes.txt"))
        Assert.Equal({"0", "0"}, {m.TextBox1.Text, m.TextBox2.Text})
        Assert.Empty(ImageFiles())
    End Sub

    <Fact>
    Public Sub DropImportsTheDroppedFilesFolder()
        Dim m = Behind()
        Dim d = NewFolder("drop")
        Dim name = {CByte(&H1B), CByte(&H24), CByte(&H42), CByte(&H3B), CByte(&H33), CByte(&H45), CByte(&H44), CByte(&H1B), CByte(&H28), CByte(&H42), CByte(AscW("^")),
                    CByte(&H1B), CByte(&H24), CByte(&H42), CByte(&H42), CByte(&H40), CByte(&H4F), CByte(&H3A), CByte(&H1B), CByte(&H28), CByte(&H42)}
        ' The 2 by 4 image is all zeros. The added (0002,0010) element names the implicit VR
        ' little endian transfer syntax.
        Dim els = DicomImage("20231224", "", "MONOCHROME2", 8, 2, 4, New Byte(7) {}, {&H20010, "UI", "1.2.840.10008.1.2"}).ToList()
        ' The patient name element, tag &H100010, gets the raw bytes above in place of its string
        ' value.
        els.Single(Function(e) CInt(e(0)) = &H100010)(2) = name
        els.Last()(1) = Nothing ' pixel data in implicit VR, as its transfer syntax says
        WriteDicom(Path.Combine(d, "jis.dcm"), True, els.ToArray())
        Dim drop As New DataObject(DataFormats.FileDrop, New String() {Path.Combine(d, "jis.dcm")})
        ' The allowed effect is Copy and the current effect is None. DragEnter must switch it to
        ' Copy for the drop to be accepted.
        Dim e1 As New DragEventArgs(drop, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
        Invoke(m, "PictureBox1_DragEnter", m.PictureBox1, e1)
        Assert.Equal(DragDropEffects.Copy, e1.Effect)

        ' Dropping one file imports the whole folder that holds it, here a single image.
        Invoke(m, "PictureBox1_DragDrop", m.PictureBox1, New DragEventArgs(drop, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Assert.Equal({"1", "1"}, {m.TextBox1.Text, m.TextBox2.Text})
        Assert.Equal("20231224", m.TextBox3.Text)
        Assert.Equal("山田   太郎", m.TextBox4.Text)
        ' Each tag entry is listed as the bracketed tag number followed by its value, here the
        ' column count.
        Assert.Contains(m.ListView2.Items.Cast(Of ListViewItem), Function(i) i.Text = "(00280011) 4")
        ' Two rows of four columns give a 4 by 2 image.
        Assert.Equal(New Size(4, 2), m.PictureBox2.Image.Size)
    End Sub

    ' Images of widths 5, 10, 15 …, numbered in the working folder's order.
    Private Shared Function Paged(m As TestMain, count As Integer) As Integer()
        ' Every image is 30 high with a width of i·5, so an image's width tells which file is on
        ' show.
        Dim d = NewFolder("paged")
        For i = 1 To count
            SaveImage(Path.Combine(d, "p" & i & ".png"), i * 5, 30, Color.FromArgb(i * 30, 0, 0), ImageFormat.Png)
        Next
        OpenWith(m, Path.Combine(d, "p1.png"))
        ' The digit after "p" is the file's number, turning the working-folder order into the
        ' width expected at each page. This relies on counts below 10.
        Return ImageFiles().Select(Function(f) CInt(f.Name.Substring(1, 1)) * 5).ToArray()
    End Function

    <Fact>
    Public Sub PagingStepsAndClamps()
        Dim m = Behind()
        Dim w = Paged(m, 7)
        ' PictureBox2 keeps the unscaled image, so its width gives the page being shown, counted
        ' from 1.
        Dim shown = Function() Array.IndexOf(w, m.PictureBox2.Width) + 1
        ' The next image is shown while another program holds it open for reading.
        Using held As New FileStream(ImageFiles()(1).FullName, FileMode.Open, FileAccess.Read, FileShare.Read)
            m.Button4.PerformClick()
        End Using
        Assert.Equal({"2", "2"}, {m.TextBox1.Text, CStr(shown())})
        ' Seven more forward steps from page 2 must stop at the last page, 7.
        For i = 1 To 7 : m.Button4.PerformClick() : Next
        Assert.Equal({"7", "7"}, {m.TextBox1.Text, CStr(shown())})
        m.Button3.PerformClick()
        Assert.Equal({"6", "6"}, {m.TextBox1.Text, CStr(shown())})
        ' The wheel on each pane: up pages back, down pages forward.
        For Each pane In {"PictureBox1", "PictureBox3", "PictureBox4", "PictureBox5"}
            ' A delta of 120 is one wheel notch up, −120 one notch down.
            Invoke(m, pane & "_MouseWheel", m, Mouse(MouseButtons.None, 0, 0, 120))
            Assert.Equal("5", m.TextBox1.Text)
            Invoke(m, pane & "_MouseWheel", m, Mouse(MouseButtons.None, 0, 0, -120))
            Assert.Equal("6", m.TextBox1.Text)
        Next
        ' The widest image shown after the narrowest, by either button, fills the area's height.
        Dim narrow = Array.IndexOf(w, w.Min()) + 1, wide = Array.IndexOf(w, w.Max()) + 1
        For Each way In {m.Button3, m.Button4}
            ' Setting TextBox1 to one past the narrow page and stepping back lands on the narrow
            ' image, however the pages are ordered.
            m.TextBox1.Text = CStr(narrow + 1) : m.Button3.PerformClick()
            ' Button3 reaches the wide page from one beyond it and Button4 from one before it,
            ' covering both directions.
            m.TextBox1.Text = CStr(If(way Is m.Button3, wide + 1, wide - 1)) : way.PerformClick()
            Assert.Equal(wide, shown())
            ' At height 30 and widths up to 35, height limits the fit. The pane must take the full
            ' area height, not keep the narrow image's size.
            Assert.Equal(m.Height - 42, m.PictureBox1.Height, 1.0)
        Next
        ' Going back seven times from page 7 must stop at page 1.
        For i = 1 To 7 : m.Button3.PerformClick() : Next
        Assert.Equal({"1", "1"}, {m.TextBox1.Text, CStr(shown())})
        ' Steps of 2, 2 and 4 in the other layouts, forward and back (4 pages on to 5, or to 7, the
        ' last, then one back).
        For Each lay In New Object()() {New Object() {m.Button6, "3", "3"}, New Object() {m.Button7, "3", "3"}, New Object() {m.Button8, "5", "3"}}
            CType(lay(0), Button).PerformClick()
            Assert.Equal("1", m.TextBox1.Text)
            m.Button4.PerformClick()
            Assert.Equal(lay(1), m.TextBox1.Text)
            m.Button4.PerformClick() : m.Button3.PerformClick()
            Assert.Equal(lay(2), m.TextBox1.Text)
            ' Stepping back once more returns to page 1 before the next layout is tried.
            m.Button3.PerformClick()
        Next
    End Sub

    <Fact>
    Public Sub LayoutsPlaceThePanesAndTheirImages()
        Dim m = Behind()
        Dim w = Paged(m, 5)
        ' The display area starts at x 146 and y 3, with width and height reduced by 160 and 42
        ' from the form.
        Dim areaW = m.Width - 160, areaH = m.Height - 42
        m.Button8.PerformClick()
        Assert.True(m.PictureBox3.Visible AndAlso m.PictureBox4.Visible AndAlso m.PictureBox5.Visible)
        ' The four panes back their images with PictureBox2, 6, 7 and 8, showing the first four
        ' pages in order.
        Assert.Equal({w(0), w(1), w(2), w(3)}, {m.PictureBox2.Width, m.PictureBox6.Width, m.PictureBox7.Width, m.PictureBox8.Width})
        For Each p In New Object()() {New Object() {m.PictureBox1, 0, 0}, New Object() {m.PictureBox3, 1, 0}, New Object() {m.PictureBox4, 0, 1}, New Object() {m.PictureBox5, 1, 1}}
            Dim pane = CType(p(0), PictureBox)
            ' Each entry gives a pane and its column and row in a 2 by 2 grid. The cell is one
            ' quarter of the area plus one pixel for rounding.
            Dim cell As New Rectangle(146 + CInt(p(1)) * areaW \ 2, 3 + CInt(p(2)) * areaH \ 2, areaW \ 2 + 1, areaH \ 2 + 1)
            Assert.True(cell.Contains(pane.Bounds), pane.Name & " " & pane.Bounds.ToString())
            Assert.Equal(areaH \ 2, pane.Height, 1.0)
        Next
        m.Button6.PerformClick()
        Assert.True(m.PictureBox3.Visible AndAlso Not m.PictureBox4.Visible AndAlso Not m.PictureBox5.Visible)
        ' Button6 puts the two panes side by side, split at the area's horizontal midpoint.
        Assert.True(m.PictureBox3.Left >= 146 + areaW \ 2 AndAlso m.PictureBox1.Right <= 146 + areaW \ 2 + 1)
        Assert.Equal(w(1), m.PictureBox6.Width)
        m.Button7.PerformClick()
        ' Button7 stacks the two panes, split at the vertical midpoint.
        Assert.True(m.PictureBox3.Top >= 3 + areaH \ 2 AndAlso m.PictureBox1.Bottom <= 3 + areaH \ 2 + 1)
        m.Button5.PerformClick()
        Assert.False(m.PictureBox3.Visible OrElse m.PictureBox4.Visible OrElse m.PictureBox5.Visible)
        Assert.Equal(areaH, m.PictureBox1.Height, 1.0)
        ' In the single-pane layout the image is centred horizontally in the area.
        Assert.Equal(146 + (areaW - m.PictureBox1.Width) / 2, m.PictureBox1.Left, 1.0)
        ' A resize sizes the panes of the layout.
        m.Button8.PerformClick()
        ' Growing the form must re-lay the four-pane grid from the new size.
        m.Size = New Size(m.Width + 100, m.Height + 60)
        Assert.Equal((m.Width - 160) \ 2, m.PictureBox5.Width, 1.0)
        Assert.Equal(3 + (m.Height - 42) / 2, m.PictureBox5.Top, 1.0)
    End Sub

    <Fact>
    Public Sub MagnifierShowsTheSourceAroundThePoint()
        Dim m = Behind()
        Dim d = NewFolder("magnify")
        ' The left half is red and the right half blue, so the magnifier's centre colour shows
        ' which source point it used.
        Using b As New Bitmap(1200, 800)
            Using g = Graphics.FromImage(b)
                g.Clear(Color.Red)
                g.FillRectangle(Brushes.Blue, 600, 0, 600, 800)
            End Using
            b.Save(Path.Combine(d, "big.png"), ImageFormat.Png)
        End Using
        OpenWith(m, Path.Combine(d, "big.png"))
        ' This is the display scale from the 1200-wide source to the pane.
        Dim ratio = m.PictureBox1.Width / 1200
        For Each p In New Object()() {New Object() {300, Color.Red}, New Object() {900, Color.Blue}}
            ' Source points (300, 400) and (900, 400) are mapped into pane coordinates for the
            ' click.
            Dim x = CInt(CInt(p(0)) * ratio), y = CInt(400 * ratio)
            Invoke(m, "PictureBox1_MouseDown", m.PictureBox1, Mouse(MouseButtons.Left, x, y))
            Assert.True(m.PictureBox9.Visible)
            Assert.Equal(New Size(512, 512), m.PictureBox9.Image.Size)
            ' The centre pixel of the 512 square magnifier must carry the source colour under the
            ' pointer.
            Assert.Equal(CType(p(1), Color).ToArgb(), CType(m.PictureBox9.Image, Bitmap).GetPixel(256, 256).ToArgb())
            ' The magnifier is centred horizontally on the pointer, 256 to its left.
            Assert.Equal(m.PictureBox1.Left + x - 256, m.PictureBox9.Left)
            Invoke(m, "PictureBox1_MouseUp", m.PictureBox1, Mouse(MouseButtons.Left, x, y))
            Assert.False(m.PictureBox9.Visible)
        Next
    End Sub
End Class
