Imports System.Diagnostics
Imports System.Drawing.Imaging
Imports Dicom_JpgDispEdit

' Jobs 7 to 16 and 18: the print layout, the selection, printing and the other buttons.
Public Class LayoutPrintTests
    Inherits FormTest

    ' Imports images of 160 x 120 in the given colours; the first is shown.
    Private Shared Function Imported(ParamArray colours() As Color) As TestMain
        Dim m = Behind()
        Dim d = NewFolder("layout")
        For i = 0 To colours.Length - 1
            SaveImage(Path.Combine(d, "c" & i & ".png"), 160, 120, colours(i), ImageFormat.Png)
        Next
        OpenWith(m, Path.Combine(d, "c0.png"))
        Return m
    End Function

    Private Shared Function Slots(m As TestMain) As PictureBox()
        ' These are the sixteen boxes PictureBox10 to PictureBox25. A placement fills one box from
        ' index 8 on and the box eight places before it.
        Return Enumerable.Range(10, 16).Select(Function(i) CType(m.Controls.Find("PictureBox" & i, True)(0), PictureBox)).ToArray()
    End Function

    Private Shared Sub Drag(m As TestMain, x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
        ' Only the press and release are sent, so a selection is given by its two corners.
        Invoke(m, "PictureBox1_MouseDown", m.PictureBox1, Mouse(MouseButtons.Left, x1, y1))
        Invoke(m, "PictureBox1_MouseUp", m.PictureBox1, Mouse(MouseButtons.Left, x2, y2))
    End Sub

    <Fact>
    Public Sub CutFillsTheNextSlotWithTheSourceRectangle()
        Dim m = Behind()
        Dim d = NewFolder("cut")
        Using b As New Bitmap(400, 250)
            ' Red holds x Mod 256 and green holds y, so any cut pixel shows the source point it
            ' came from.
            For x = 0 To 399 : For y = 0 To 249 : b.SetPixel(x, y, Color.FromArgb(x Mod 256, y, 0)) : Next : Next
            b.Save(Path.Combine(d, "ramp.png"), ImageFormat.Png)
        End Using
        OpenWith(m, Path.Combine(d, "ramp.png"))
        m.RadioButton2.Checked = True
        ' This is the form's own display scale, read so pane coordinates can be turned back into
        ' source pixels.
        Dim ratio = CSng(Field(m, "gsngRatioP1"))
        Dim src = Function(v As Integer) CInt(v / ratio)

        Drag(m, 100, 50, 300, 200)
        Dim slot = Slots(m)
        ' At a scale of 2, for example, a drag from x 100 to 300 covers source 50 to 150, giving a
        ' 100-wide cut.
        Assert.Equal(New Size(src(300) - src(100), src(200) - src(50)), slot(8).Image.Size)
        Assert.Equal(Color.FromArgb(src(100) Mod 256, src(50), 0).ToArgb(), CType(slot(8).Image, Bitmap).GetPixel(0, 0).ToArgb())
        ' The pixel 30 right and 20 down from the cut's corner carries the source colour at that
        ' offset.
        Assert.Equal(Color.FromArgb((src(100) + 30) Mod 256, src(50) + 20, 0).ToArgb(), CType(slot(8).Image, Bitmap).GetPixel(30, 20).ToArgb())
        Assert.NotNull(slot(0).Image)
        ' A second cut fills the next pair of slots.
        Drag(m, 10, 10, 200, 100)
        Assert.NotNull(slot(9).Image)
        Assert.NotNull(slot(1).Image)

        ' Too small, and from bottom right to top left: a message and no slot filled.
        Answer()
        ' A selection only 10 wide is refused as too small.
        Drag(m, 100, 100, 110, 300)
        Answer()
        ' A drag from bottom right to top left is refused as well.
        Drag(m, 300, 200, 100, 50)
        Assert.Equal({"範囲指定が小さいです。", "左上から右下に範囲指定して下さい"}, Messages)
        ' Neither refused drag may use the third pair of slots.
        Assert.Null(slot(10).Image)
        Assert.Null(slot(2).Image)
    End Sub

    <Fact>
    Public Sub RightClickPlacesTheImageAndCopiesItsFile()
        Dim m = Imported(Color.Red, Color.Blue)
        m.Button17.PerformClick()
        ' A right click places the whole shown image, at file size, in the next slot pair.
        Invoke(m, "PictureBox1_MouseUp", m.PictureBox1, Mouse(MouseButtons.Right, 5, 5))
        Dim slot = Slots(m)
        Assert.Equal(New Size(160, 120), slot(8).Image.Size)
        Assert.NotNull(slot(0).Image)
        Dim copied = New DirectoryInfo(Selection).GetFiles().Single()
        ' The copy's name must match this pattern, and it keeps the source extension.
        Assert.Matches("^SC1\d{14}\.png$", copied.Name)
        ' The copy must equal the source file in the working folder byte for byte.
        Assert.Equal(File.ReadAllBytes(New DirectoryInfo(Work).GetFiles()(0).FullName), File.ReadAllBytes(copied.FullName))
        ' TextBox6 counts the images placed so far.
        Assert.Equal("1", m.TextBox6.Text)
        Invoke(m, "PictureBox1_MouseUp", m.PictureBox1, Mouse(MouseButtons.Right, 5, 5))
        Assert.NotNull(slot(9).Image)
        Assert.Equal("2", m.TextBox6.Text)

        ' Button14 empties every slot.
        m.Button14.PerformClick()
        Assert.All(slot, Sub(p) Assert.Null(p.Image))
    End Sub

    ' The colour of the printed page at a place in millimetres (pdftoppm at 50 dpi).
    Private Shared Function PrintedAt(pdf As String, places As PointF()) As Color()
        Dim png = Path.Combine(Path.GetTempPath(), "djde", "page")
        ' -singlefile makes pdftoppm write the page to the given name plus .png.
        Process.Start("pdftoppm", "-r 50 -png -singlefile """ & pdf & """ """ & png & """").WaitForExit()
        Using b = LoadImage(png & ".png")
            ' Millimetres become pixels at 50 dpi, so 95 mm gives 95·50/25.4 ≈ 187.
            Return places.Select(Function(p) b.GetPixel(CInt(p.X * 50 / 25.4), CInt(p.Y * 50 / 25.4))).ToArray()
        End Using
    End Function

    Private Shared Function NewPdf(before As String(), pdfs As String) As String
        ' The loop polls every half second for up to a minute for a PDF that was not present
        ' before. It returns Nothing if none appears.
        For i = 1 To 120
            Dim found = Directory.GetFiles(pdfs, "*.pdf").Except(before).FirstOrDefault()
            ' The extra half second gives the printer time to finish writing the file before it is
            ' read.
            If found IsNot Nothing Then Threading.Thread.Sleep(500) : Return found
            Threading.Thread.Sleep(500)
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub PrintPutsTheSlotsAtTheirPlaces()
        Dim colours = {Color.Red, Color.Lime, Color.Blue, Color.Yellow, Color.Magenta, Color.Cyan, Color.Orange, Color.Black}
        Dim m = Imported(colours)
        m.Button17.PerformClick()
        ' This maps each working file back to its colour by the digit in its name, giving the
        ' colour expected in each slot.
        Dim order = New DirectoryInfo(Work).GetFiles().Select(Function(f) colours(CInt(f.Name.Substring(1, 1)))).ToArray()
        For i = 1 To 8
            ' Each right click places the current page, and Button4 then moves on, so slots 0 to 7
            ' take pages 1 to 8.
            Invoke(m, "PictureBox1_MouseUp", m.PictureBox1, Mouse(MouseButtons.Right, 5, 5))
            m.Button4.PerformClick()
        Next
        m.TextBox4.Text = "TEST"
        Dim pages = 0
        ' Every PrintPage raised counts as one printed page.
        AddHandler m.PrintDocument1.PrintPage, Sub() pages += 1
        ' New PDFs are watched for in this folder.
        Dim pdfs = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Directory.CreateDirectory(pdfs)

        ' Form2 lists the printers; OK with no row keeps it open; キャンセル prints nothing.
        Dim listed As New List(Of String)
        Dim stayed = False
        ' The handler receives the printer dialog opened by the print button.
        Answer(Sub(f)
                   Dim f2 = CType(f, Form2)
                   listed.AddRange(f2.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                   f2.Button1.PerformClick()
                   stayed = f2.Visible
                   f2.Button2.PerformClick()
               End Sub)
        m.Button10.PerformClick()
        Assert.Contains("PDF", listed)
        Assert.True(stayed)
        ' A cancelled dialog sets the print mode to "NG" and leaves the printer name empty.
        Assert.Equal({"NG", ""}, {gstrPrintMode, gstrPriterName})
        Assert.Equal(0, pages)

        ' Each layout button is paired with the millimetre points where its slots land on the
        ' page, in slot order.
        Dim layouts = New Object()() {
            New Object() {m.Button10, New PointF() {New PointF(95, 85), New PointF(95, 210)}},
            New Object() {m.Button12, New PointF() {New PointF(68, 65), New PointF(68, 150), New PointF(68, 235)}},
            New Object() {m.Button13, New PointF() {New PointF(55, 55), New PointF(140, 55), New PointF(55, 117), New PointF(140, 117),
                                       New PointF(55, 179), New PointF(140, 179), New PointF(55, 241), New PointF(140, 241)}}}
        For Each l In layouts
            Dim before = Directory.GetFiles(pdfs, "*.pdf")
            Answer(Sub(f)
                       Dim f2 = CType(f, Form2)
                       ' Choosing the PDF printer row before OK lets the dialog close and printing
                       ' start.
                       f2.ListView1.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "PDF").Selected = True
                       f2.Button1.PerformClick()
                   End Sub)
            CType(l(0), Button).PerformClick()
            Assert.Equal({"OK", "PDF"}, {gstrPrintMode, gstrPriterName})
            Dim places = CType(l(1), PointF())
            Dim pdf = NewPdf(before, pdfs)
            Assert.NotNull(pdf)
            Dim got = PrintedAt(pdf, places)
            For i = 0 To places.Length - 1
                Dim want = order(i)
                ' A tolerance of 40 per channel allows for rendering and colour conversion in the
                ' PDF.
                Assert.True(Math.Abs(CInt(got(i).R) - want.R) < 40 AndAlso Math.Abs(CInt(got(i).G) - want.G) < 40 AndAlso Math.Abs(CInt(got(i).B) - want.B) < 40,
                            "slot " & i & ": " & got(i).ToString() & " for " & want.ToString())
            Next
        Next
        ' The cancelled attempt added no page, and each of the three layouts printed one.
        Assert.Equal(3, pages)
    End Sub

    <Fact>
    Public Sub SelectionAndWorkingImagesAreSaved()
        Dim m = Imported(Color.Red, Color.Blue)
        Assert.False(m.Panel1.Visible)
        m.Button17.PerformClick()
        ' Button17 shows the selection panel and creates the selection folder.
        Assert.True(m.Panel1.Visible AndAlso Directory.Exists(Selection.Replace("\", "/")))
        Invoke(m, "PictureBox1_MouseUp", m.PictureBox1, Mouse(MouseButtons.Right, 5, 5))
        Dim picked = New DirectoryInfo(Selection).GetFiles().Single().Name

        Dim save = NewFolder("save")
        ' Every folder dialog is answered with the save folder until the answerer is stopped.
        Dim answering = Answer(ChooseFolder(save), True)
        m.Button15.PerformClick()
        m.TextBox7.Text = "MINE"
        ' With TextBox7 filled, the selection is saved under that name instead of SELECTIMG.
        m.Button15.PerformClick()
        Assert.Equal({picked}, Directory.GetFiles(Path.Combine(save, "SELECTIMG")).Select(Function(f) Path.GetFileName(f)))
        Assert.Equal({picked}, Directory.GetFiles(Path.Combine(save, "MINE")).Select(Function(f) Path.GetFileName(f)))

        ' Button16 deletes the selected copies.
        m.Button16.PerformClick()
        Assert.Empty(New DirectoryInfo(Selection).GetFiles())
        ' Button17 toggles, so a second click hides the panel again.
        m.Button17.PerformClick()
        Assert.False(m.Panel1.Visible)

        ' Button11 saves the working images into a BMP subfolder, keeping their file names.
        m.Button11.PerformClick()
        answering.Stop()
        Assert.Equal({"c0.png", "c1.png"}, Directory.GetFiles(Path.Combine(save, "BMP")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n))
        ' Each of the three saves reports with one message.
        Assert.Equal(3, Messages.Count)
    End Sub

    <Fact>
    Public Sub WrongLicenceCodeIsRefused()
        Dim m = Behind()
        Dim param = Path.Combine(Application.StartupPath, "ParamRoot.dat")
        ' The test starts with no parameter file, so a refused code can be seen not to create one.
        If File.Exists(param) Then File.Delete(param)
        Assert.False(m.Button9.Visible)
        m.TextBox5.Text = "wrong"
        Answer()
        ' The handler is called directly because Button9 is hidden, and PerformClick has no effect
        ' on a control that cannot be selected.
        Invoke(m, "Button9_Click", m.Button9, EventArgs.Empty)
        Assert.Equal({"ライセンスコードが違います。"}, Messages)
        Assert.False(File.Exists(param))
    End Sub

    <Fact>
    Public Sub CloseButtonClosesTheWindow()
        Dim m = Behind()
        ' Button1 must close the form, which disposes it.
        m.Button1.PerformClick()
        Assert.True(m.IsDisposed)
    End Sub
End Class
