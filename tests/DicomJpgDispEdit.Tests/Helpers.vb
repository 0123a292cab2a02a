Imports System.Reflection
Imports Dicom_JpgDispEdit

' The main window with its Load (and so the expired trial check) not raised.
Public Class TestMain
    Inherits FrmMain
    Protected Overrides Sub OnLoad(e As EventArgs)
    End Sub
End Class

' Each test's windows are closed after it.
Public MustInherit Class FormTest
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            f.Dispose()
        Next
    End Sub
End Class

Public Module Helpers
    Public Const Work As String = "C:\meldaria\bmpimage"
    Public Const Selection As String = "C:\meldaria\tempimage"
    Public Messages As New List(Of String)
    Public Seen As New List(Of Form)
    Private ReadOnly AnyMember As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance

    ' What the installed program has: DicomTag.dat beside the program (here the test runner) and
    ' the C: stand-in's folders.
    Public Sub Prepare()
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DicomTag.dat"), Path.Combine(Application.StartupPath, "DicomTag.dat"), True)
        For Each d In {Work, Selection, "C:\meldaria\temp"}
            Directory.CreateDirectory(d.Replace("\", "/"))
            For Each f In New DirectoryInfo(d).GetFiles() : f.Delete() : Next
        Next
        Messages.Clear()
    End Sub

    ' Shows the main window and does the set-up that Load does after the trial check.
    Public Function Behind() As TestMain
        Prepare()
        Dim m As New TestMain
        m.Show()
        m.PathSet()
        m.TagSet()
        TableSet()
        Invoke(m, "OnInisetLV01")
        Invoke(m, "OnInisetLV02")
        m.TextBox1.Text = "0"
        m.TextBox2.Text = "0"
        SetField(m, "gstrMode", "11")
        For Each r In {"gsngRatioP1", "gsngRatioP3", "gsngRatioP4", "gsngRatioP5"}
            SetField(m, r, 1.0F)
        Next
        SetField(m, "gintSaveNo", 1)
        m.TextBox7.Text = "SELECTIMG"
        m.RadioButton1.Checked = True
        m.PictureBox1.AllowDrop = True
        m.Label6.Visible = False
        m.TextBox5.Visible = False
        m.Button9.Visible = False
        Return m
    End Function

    Public Function Invoke(target As Object, name As String, ParamArray args() As Object) As Object
        Dim t = target.GetType()
        While t.GetMethod(name, AnyMember Or BindingFlags.DeclaredOnly) Is Nothing : t = t.BaseType : End While
        Return t.GetMethod(name, AnyMember Or BindingFlags.DeclaredOnly).Invoke(target, args)
    End Function

    Private Function FindField(target As Object, name As String) As FieldInfo
        Dim t = target.GetType()
        While t.GetField(name, AnyMember Or BindingFlags.DeclaredOnly) Is Nothing : t = t.BaseType : End While
        Return t.GetField(name, AnyMember Or BindingFlags.DeclaredOnly)
    End Function

    Public Sub SetField(target As Object, name As String, value As Object)
        FindField(target, name).SetValue(target, value)
    End Sub

    Public Function Field(target As Object, name As String) As Object
        Return FindField(target, name).GetValue(target)
    End Function

    Public Function Mouse(button As MouseButtons, x As Integer, y As Integer, Optional delta As Integer = 0) As MouseEventArgs
        Return New MouseEventArgs(button, 1, x, y, delta)
    End Function

    ' Answers modal dialogs from a timer, each once it has stood a tick (so its Load has run):
    ' message boxes are recorded and closed, other dialogs are handed to the action. Only the next
    ' dialog is answered, or every one until the returned timer is stopped.
    Public Function Answer(Optional action As Action(Of Form) = Nothing, Optional every As Boolean = False) As Timer
        Dim t As New Timer With {.Interval = 100}
        Dim waiting As Form = Nothing
        AddHandler t.Tick,
            Sub()
                Dim f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(o) o.Modal AndAlso o.Visible)
                If f Is Nothing OrElse f IsNot waiting Then waiting = f : Return
                waiting = Nothing
                If Not every Then t.Stop()
                Seen = Application.OpenForms.Cast(Of Form).ToList()
                If f.GetType().Name = "MessageBoxForm" Then
                    Messages.Add(CStr(f.GetType().GetField("msgbox_text", AnyMember).GetValue(f)))
                    f.Close()
                Else
                    action(f)
                End If
            End Sub
        t.Start()
        Return t
    End Function

    Public Sub Press(f As Control, text As String)
        For Each c As Control In f.Controls
            If TypeOf c Is Button AndAlso c.Text = text Then CType(c, Button).PerformClick() : Return
        Next
    End Sub

    ' An OpenFileDialog answered with a file, or cancelled with Nothing.
    Public Function OpenFile(fileName As String) As Action(Of Form)
        Return Sub(f)
                   If fileName Is Nothing Then Press(f, "Cancel") : Return
                   For Each c As Control In f.Controls
                       If TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then c.Text = fileName
                   Next
                   Press(f, "Open")
               End Sub
    End Function

    ' The main window's Open (Button2), its dialog answered with a file or cancelled with Nothing.
    Public Sub OpenWith(m As TestMain, fileName As String)
        Answer(OpenFile(fileName))
        m.Button2.PerformClick()
    End Sub

    ' A FolderBrowserDialog answered with a folder.
    Public Function ChooseFolder(folder As String) As Action(Of Form)
        Return Sub(f)
                   For Each c As Control In f.Controls
                       Dim fld = c.GetType().GetField("parentDialog", AnyMember)
                       If fld IsNot Nothing Then CType(fld.GetValue(c), FolderBrowserDialog).SelectedPath = folder
                   Next
                   Press(f, "OK")
               End Sub
    End Function

    Public Function NewFolder(name As String) As String
        Dim d = Path.Combine(Path.GetTempPath(), "djde", name)
        If Directory.Exists(d) Then Directory.Delete(d, True)
        Directory.CreateDirectory(d)
        Return d
    End Function

    Public Sub SaveImage(fileName As String, w As Integer, h As Integer, c As Color, format As Imaging.ImageFormat)
        Using b As New Bitmap(w, h)
            Using g = Graphics.FromImage(b)
                g.Clear(c)
            End Using
            b.Save(fileName, format)
        End Using
    End Sub

    ' The BMP header's file size and image size fields agree with the file.
    Public Sub AssertBmpSizes(fileName As String)
        Dim b = File.ReadAllBytes(fileName)
        Assert.Equal({b.Length, b.Length - 54}, {BitConverter.ToInt32(b, 2), BitConverter.ToInt32(b, 34)})
    End Sub

    Public Function LoadImage(fileName As String) As Bitmap
        Using s As New FileStream(fileName, FileMode.Open)
            Return New Bitmap(s)
        End Using
    End Function

    ' A DICOM file: elements are (tag, VR or Nothing for implicit VR, value); a String value is
    ' text padded with a space to an even length, a Byte() value is taken as it is. An SQ is
    ' written with undefined length, its value being its items and delimiter.
    Public Sub WriteDicom(fileName As String, preamble As Boolean, ParamArray elements As Object()())
        Using s As New FileStream(fileName, FileMode.Create), w As New BinaryWriter(s)
            If preamble Then w.Write(New Byte(127) {}) : w.Write(Text.Encoding.ASCII.GetBytes("DICM"))
            For Each el In elements
                Dim tag = CInt(el(0)), vr = CStr(el(1))
                Dim value() As Byte = If(TypeOf el(2) Is String, Text.Encoding.GetEncoding("iso-8859-1").GetBytes(CStr(el(2))), CType(el(2), Byte()))
                If value.Length Mod 2 = 1 Then value = value.Concat({CByte(32)}).ToArray()
                w.Write(CUShort(tag >> 16)) : w.Write(CUShort(tag And &HFFFF))
                If vr Is Nothing Then
                    w.Write(value.Length)
                ElseIf {"OB", "OW", "OF", "UT", "SQ"}.Contains(vr) Then
                    w.Write(Text.Encoding.ASCII.GetBytes(vr)) : w.Write(CUShort(0)) : w.Write(If(vr = "SQ", -1, value.Length))
                Else
                    w.Write(Text.Encoding.ASCII.GetBytes(vr)) : w.Write(CUShort(value.Length))
                End If
                w.Write(value)
            Next
        End Using
    End Sub

    Public Function US(v As Integer) As Byte()
        Return BitConverter.GetBytes(CUShort(v))
    End Function

    ' One item of undefined length holding (0008,0100) SH "ABC", the item and sequence delimiters.
    Public ReadOnly UndefinedLengthItems As Byte() = {&HFE, &HFF, 0, &HE0, &HFF, &HFF, &HFF, &HFF, 8, 0, 0, 1, &H53, &H48, 4, 0, &H41, &H42, &H43, &H20,
        &HFE, &HFF, &HD, &HE0, 0, 0, 0, 0, &HFE, &HFF, &HDD, &HE0, 0, 0, 0, 0}

    ' Elements that take 4-byte lengths in explicit VR, before the image tags: an undefined-length
    ' sequence and a UT text.
    Public ReadOnly LongLengthElements As Object()() = {New Object() {&H81140, "SQ", UndefinedLengthItems}, New Object() {&H81190, "UT", "http://host/wado"}}

    ' A small image in explicit VR: its pixel data is OB for 8 bits, OW for 16.
    Public Function DicomImage(date_ As String, name As String, photometric As String, bits As Integer, rows As Integer, cols As Integer, pixels() As Byte, ParamArray extra As Object()()) As Object()()
        Dim els As New List(Of Object()) From {
            {New Object() {&H80020, "DA", date_}}, {New Object() {&H80060, "CS", "OT"}},
            {New Object() {&H100010, "PN", name}}, {New Object() {&H100020, "LO", "P001"}},
            {New Object() {&H280004, "CS", photometric}}, {New Object() {&H280010, "US", US(rows)}},
            {New Object() {&H280011, "US", US(cols)}}, {New Object() {&H280100, "US", US(bits)}}}
        els.AddRange(extra)
        els.Sort(Function(a, b) CInt(a(0)).CompareTo(CInt(b(0))))
        els.Add(New Object() {&H7FE00010, If(bits = 16, "OW", "OB"), pixels})
        Return els.ToArray()
    End Function
End Module
