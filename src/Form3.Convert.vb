' Batch-converts every file listed in ListView1, whose row holds the file name in sub-item 1 and
' its folder in sub-item 2. Each row is routed by its three-letter extension: DICOM files go
' through ConvDcmToBmp and DrawImage on the temp RGB.bmp, while JPG, BMP and PNG files are drawn
' directly. Both routes then run Pic3ToPic1 and Button14's click, and PictureBox1's image is saved
' in the ComboBox5 format under a NewJPG subfolder. DICOM rows also call RGB2DCMImage with the
' patient fields typed on the form, writing a file of the same name under NewDCM. The temp folder,
' PictureBox1 and pstrExDate are shared by every pass, so the steps must run in this order.
Imports System.Drawing.Imaging

Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A value of exactly eight characters replaces the picker date for every DICOM written. Any
    ''' other length, Nothing included, leaves the picker date in use.
    ''' </summary>
    Private pstrExDate As String

    ''' <summary>
    ''' Its value, formatted yyyyMMdd, is the default study date given to RGB2DCMImage.
    ''' </summary>
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Button14 As System.Windows.Forms.Button

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        '        DCM→JPG一括変換
        Dim mstrDate, mstrStnam, mstrDbrth, mstrHp, mstrSn, mstrFn, mstrPid, mstrTantou, mstrSex As String
        Dim mintFileCnt As Integer
        Dim mstrFileCnt, mstrExtenction As String
        ' Only slots 1, 2 and 5 are used: source path, output file name and DICOM output path.
        Dim mstrConvFile(0 To 10) As String
        Dim mstrCnvExtension As String
        Dim Idx As Integer

        Dim BmpFileName As String


        mintFileCnt = ListView1.Items.Count
        ' An empty list returns at once, without the closing message.
        If mintFileCnt = 0 Then
            Exit Sub
        End If


        ' If the format is empty or not exactly "jpg", "bmp" or "png", nothing is saved to NewJPG,
        ' but DICOM rows still reach RGB2DCMImage.
        mstrCnvExtension = ComboBox5.Text & ""


        For Idx = 0 To mintFileCnt - 1
            ' This runs on the temp folder at the start of every row, before the calls that later
            ' read RGB.bmp and RGB01.bmp from it.
            DeleteFiles("C:\meldaria\temp")
            ' For example, folder D:\scan and name A01.DCM give D:\scan\A01.DCM.
            mstrConvFile(1) = ListView1.Items(Idx).SubItems(2).Text & "\" & ListView1.Items(Idx).SubItems(1).Text


            'DCM→BMP変換
            '読み込んだファイルの表示
            '------------------------------------------------------------
            Dim DspFile As String
            mstrConvFile(2) = ListView1.Items(Idx).SubItems(1).Text & ""

            mstrExtenction = GetRightString(mstrConvFile(1), 3)
            ' The match is case-sensitive, so "Dcm" or "Jpg" fits neither branch and that row is
            ' skipped silently.
            Select Case mstrExtenction
                Case "dcm", "DCM"
                    ' Each call feeds the next, and the save below reads PictureBox1 only after
                    ' Button14's handler has run.
                    ConvDcmToBmp(mstrConvFile(1), mstrConvFile(2))
                    DrawImage("C:\meldaria\temp\RGB.bmp")
                    Pic3ToPic1()
                    Button14.PerformClick()
                    'Save Image to File
                    '----------------------------------------------
                    mstrConvFile(2) = ListView1.Items(Idx).SubItems(1).Text & ""
                    Select Case mstrCnvExtension
                        Case "jpg"
                            ' Both casings are replaced, so A01.DCM becomes A01.jpg. Replace
                            ' changes every occurrence in the name, not only the last one.
                            mstrConvFile(2) = Replace(mstrConvFile(2), ".DCM", ".jpg")
                            mstrConvFile(2) = Replace(mstrConvFile(2), ".dcm", ".jpg")
                            DspFile = ListView1.Items(Idx).SubItems(2).Text & "\NewJPG\" & mstrConvFile(2)
                            With PictureBox1
                                ' If no image was produced, the save is skipped without an error.
                                If Not (.Image Is Nothing) Then
                                    .Image.Save(DspFile.Replace("\", IO.Path.DirectorySeparatorChar), ImageFormat.Jpeg)
                                End If
                            End With
                        Case "bmp"
                            mstrConvFile(2) = Replace(mstrConvFile(2), ".DCM", ".bmp")
                            mstrConvFile(2) = Replace(mstrConvFile(2), ".dcm", ".bmp")
                            DspFile = ListView1.Items(Idx).SubItems(2).Text & "\NewJPG\" & mstrConvFile(2)
                            With PictureBox1
                                If Not (.Image Is Nothing) Then
                                    .Image.Save(DspFile.Replace("\", IO.Path.DirectorySeparatorChar), ImageFormat.Bmp)
                                End If
                            End With
                        Case "png"
                            mstrConvFile(2) = Replace(mstrConvFile(2), ".DCM", ".png")
                            mstrConvFile(2) = Replace(mstrConvFile(2), ".dcm", ".png")
                            DspFile = ListView1.Items(Idx).SubItems(2).Text & "\NewJPG\" & mstrConvFile(2)
                            With PictureBox1
                                If Not (.Image Is Nothing) Then
                                    .Image.Save(DspFile.Replace("\", IO.Path.DirectorySeparatorChar), ImageFormat.Png)
                                End If
                            End With
                    End Select

                    ' The DICOM step reads RGB01.bmp, not the RGB.bmp drawn above.
                    BmpFileName = "C:\meldaria\temp\RGB01.bmp"
                    mstrDate = Format(DateTimePicker1.Value, "yyyyMMdd")
                    If Len(pstrExDate) = 8 Then
                        mstrDate = pstrExDate
                    End If
                    mstrPid = TextBox2.Text & ""
                    mstrFileCnt = TextBox1.Text & ""
                    mstrDbrth = TextBox4.Text & ""
                    mstrHp = TextBox8.Text & ""
                    ' The surname is upper-cased and then narrowed from full-width to half-width
                    ' characters. The given name below is only upper-cased.
                    mstrSn = StrConv(TextBox3.Text & "", vbUpperCase)
                    mstrSn = StrConv(mstrSn, vbNarrow)
                    mstrFn = StrConv(TextBox5.Text & "", vbUpperCase)
                    mstrTantou = TextBox6.Text & ""
                    mstrSex = ComboBox1.Text & ""
                    ' The zero-based row index is passed as a string, so the third row gives "2".
                    mstrStnam = CStr(Idx)
                    ' The DICOM keeps the source name and goes to the NewDCM subfolder of the
                    ' source folder.
                    mstrConvFile(5) = ListView1.Items(Idx).SubItems(2).Text & "\NewDCM\" & ListView1.Items(Idx).SubItems(1).Text
                    RGB2DCMImage(BmpFileName, mstrStnam, mstrDate, mstrPid, mstrFileCnt, mstrDbrth, mstrHp, mstrSn, mstrFn, mstrTantou, mstrSex, mstrConvFile(5))

                ' Plain images are only re-saved, under the chosen format's extension. No DICOM file
                ' is written for them.
                Case "jpg", "JPG", "bmp", "BMP", "png", "PNG"
                    DrawImage(mstrConvFile(1))
                    Pic3ToPic1()
                    Button14.PerformClick()
                    mstrConvFile(2) = ListView1.Items(Idx).SubItems(1).Text & ""
                    Select Case mstrCnvExtension
                        Case "jpg"
                            ' Both casings of the source extension are swapped, so IMG.JPG becomes
                            ' IMG.jpg. Choosing the same format still writes into NewJPG, which
                            ' leaves the source file in place.
                            mstrConvFile(2) = Replace(mstrConvFile(2), "." & UCase(mstrExtenction), ".jpg")
                            mstrConvFile(2) = Replace(mstrConvFile(2), "." & LCase(mstrExtenction), ".jpg")
                            DspFile = ListView1.Items(Idx).SubItems(2).Text & "\NewJPG\" & mstrConvFile(2)
                            With PictureBox1
                                If Not (.Image Is Nothing) Then
                                    .Image.Save(DspFile.Replace("\", IO.Path.DirectorySeparatorChar), ImageFormat.Jpeg)
                                End If
                            End With
                        Case "bmp"
                            mstrConvFile(2) = Replace(mstrConvFile(2), "." & UCase(mstrExtenction), ".bmp")
                            mstrConvFile(2) = Replace(mstrConvFile(2), "." & LCase(mstrExtenction), ".bmp")
                            DspFile = ListView1.Items(Idx).SubItems(2).Text & "\NewJPG\" & mstrConvFile(2)
                            With PictureBox1
                                If Not (.Image Is Nothing) Then
                                    .Image.Save(DspFile.Replace("\", IO.Path.DirectorySeparatorChar), ImageFormat.Bmp)
                                End If
                            End With
                        Case "png"
                            mstrConvFile(2) = Replace(mstrConvFile(2), "." & UCase(mstrExtenction), ".png")
                            mstrConvFile(2) = Replace(mstrConvFile(2), "." & LCase(mstrExtenction), ".png")
                            DspFile = ListView1.Items(Idx).SubItems(2).Text & "\NewJPG\" & mstrConvFile(2)
                            With PictureBox1
                                If Not (.Image Is Nothing) Then
                                    .Image.Save(DspFile.Replace("\", IO.Path.DirectorySeparatorChar), ImageFormat.Png)
                                End If
                            End With
                    End Select
            End Select

        Next
        ' This is shown once, after the last row, whether or not any files were written.
        MsgBox("変換終了")
    End Sub
End Class
