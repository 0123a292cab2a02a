' Builds an uncompressed RGB DICOM data set from the picture in PictureBox1 and writes it to a
' file. RGB2DCMImage fills slots 2 to 39 of the form-level parallel arrays pstrTag1, pstrTag2,
' pstrData and pstrVR with a group, an element, a value and a value-type code. It then walks those
' slots in order, sends each to the tag builder for its code, and calls AddByte with gAddByte and
' gbiData. Next come a pixel-data element header and the interleaved R,G,B rows, each padded to a
' width divisible by four, and the whole buffer replaces the target file. The fields pstrSOP01 to
' pstrSOP03, pstrstudy_id, pstrseries_no and pstrimage_no override the generated UIDs, study ID,
' series number and instance number when they are non-empty, and all these fields keep their
' values between calls.
Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Group number of each element as four hex digits; index i here and in pstrTag2, pstrData and
    ''' pstrVR describes one element, and only indexes 2 to 39 are filled and written, in ascending
    ''' order.
    ''' </summary>
    Private pstrTag1(39) As String
    Private pstrTag2(39) As String
    Private pstrData(39) As String
    ''' <summary>
    ''' Value-type code that chooses the builder in the write loop; only "STR" and "US" are set
    ''' here, and a code matching no case gets no builder call.
    ''' </summary>
    Private pstrVR(39) As String
    ''' <summary>
    ''' When non-empty, replaces the generated SOP Instance UID (0008,0018), as pstrSOP02 and
    ''' pstrSOP03 do for the study and series instance UIDs; Len gives zero for Nothing, so an unset
    ''' field keeps the generated value.
    ''' </summary>
    Private pstrSOP01 As String
    Private pstrSOP02 As String
    Private pstrSOP03 As String
    ''' <summary>
    ''' Like the SOP fields, these three replace the default study ID, series number and instance
    ''' number only when non-empty.
    ''' </summary>
    Private pstrstudy_id As String
    Private pstrseries_no As String
    Private pstrimage_no As String

    Sub RGB2DCMImage(ByVal cstrFullFileName As String, _
                     ByVal cstrNo As String, _
                     ByVal cstrDate As String, _
                     ByVal cstrPatID As String, _
                     ByVal cstrAccessionNo As String, _
                     ByVal cstrNameK As String, _
                     ByVal cstrNameA As String, _
                     ByVal cstrNameR As String, _
                     ByVal cstrSex As String, _
                     ByVal cstrBirth As String, _
                     ByVal cstrMod As String, _
                     ByVal pstrFileName As String)

        Dim i As Integer  '// 汎用(byte)
        Dim l As Long  '// 汎用(Long)

        Dim bmp As Bitmap

        Dim OriX As Long  '元の大きさ
        Dim OriY As Long
        Dim InsX As Long  '挿入部の大きさ
        Dim k As Long
        Dim col As Color

        Dim cstrNameP As String
        Dim retByte() As Byte
        Dim tByte() As Byte

        Const cintTagLen As Integer = 5
        Dim i0 As Long
        Dim j0 As Long


        ' The control size, not the bitmap size, sets Rows, Columns and the pixel loop bounds.
        OriX = PictureBox1.Width
        OriY = PictureBox1.Height

        '高速化??
        InsX = OriX Mod 4
        ' InsX is the number of extra columns that bring each row to a multiple of four pixels: a
        ' width of 641 gives 641 Mod 4 = 1 and InsX = 3, so rows are 644 pixels, while a width
        ' already divisible by four gives 0.
        If InsX >= 1 Then InsX = 4 - InsX
        '高速化??

        cstrNameP = Trim(cstrNameR)
        ' After Trim removes outer spaces, each space becomes '^', the DICOM name-component
        ' separator, so "A B" becomes "A^B" and two inner spaces give "A^^B".
        cstrNameP = Replace(cstrNameP, " ", "^")


        ' gbiData and gAddByte start as the same two-byte zero array; after the tag loop, the
        ' first two bytes of gAddByte are dropped.
        gbiData = New Byte(1) {}
        gbiData(0) = 0
        gbiData(1) = 0
        gAddByte = gbiData

        '//転送
        pstrTag1(2) = "0008"
        pstrTag2(2) = "0012"
        pstrData(2) = cstrDate
        pstrVR(2) = "STR"

        pstrTag1(3) = "0008"
        pstrTag2(3) = "0013"
        ' The fixed value 101010 also fills the other time elements (0008,0030), (0008,0031),
        ' (0008,0033) and (0018,1201).
        pstrData(3) = "101010"
        pstrVR(3) = "STR"

        pstrTag1(4) = "0008"
        pstrTag2(4) = "0014"
        pstrData(4) = "1.2.392.200202.1.2.1.1.1.90."
        pstrVR(4) = "STR"

        pstrTag1(5) = "0008"
        pstrTag2(5) = "0016"
        ' The modality code chooses the SOP Class UID, and OT, ECG and SC share one. A code
        ' matching no case leaves this slot with the previous call's value, or Nothing on the
        ' first call.
        Select Case cstrMod
            Case "ES"
                pstrData(5) = "1.2.840.10008.5.1.4.1.1.77.1.1"

            Case "US"
                pstrData(5) = "1.2.840.10008.5.1.4.1.1.6.1"

            Case "OT", "ECG", "SC"
                pstrData(5) = "1.2.840.10008.5.1.4.1.1.7"

            Case "CT"
                pstrData(5) = "1.2.840.10008.5.1.4.1.1.2"

            Case "MR"
                pstrData(5) = "1.2.840.10008.5.1.4.1.1.4"

            Case "CR"
                pstrData(5) = "1.2.840.10008.5.1.4.1.1.1"

            Case "MG"
                pstrData(5) = "1.2.840.10008.5.1.4.1.1.1.2"

            Case "DR"
                pstrData(5) = "1.2.840.10008.5.1.4.1.1.12.2"

        End Select
        pstrVR(5) = "STR"

        pstrTag1(6) = "0008"
        pstrTag2(6) = "0018"
        ' SOP Instance UID is a fixed root, then date, patient ID and cstrNo, plus a suffix .1 to
        ' .9 by modality and none for ES; date D, patient P, number N and modality CT give
        ' root.11.D.P.N.5.
        Select Case cstrMod
            Case "ES"
                pstrData(6) = "1.2.392.200202.1.2.1.1.1.90.11." & _
                              cstrDate & "." & cstrPatID & "." & cstrNo
            Case "US"
                pstrData(6) = "1.2.392.200202.1.2.1.1.1.90.11." & _
                              cstrDate & "." & cstrPatID & "." & cstrNo & _
                              ".1"
            Case "OT"
                pstrData(6) = "1.2.392.200202.1.2.1.1.1.90.11." & _
                              cstrDate & "." & cstrPatID & "." & cstrNo & _
                              ".2"
            Case "ECG"
                pstrData(6) = "1.2.392.200202.1.2.1.1.1.90.11." & _
                              cstrDate & "." & cstrPatID & "." & cstrNo & _
                              ".3"
            Case "SC"
                pstrData(6) = "1.2.392.200202.1.2.1.1.1.90.11." & _
                              cstrDate & "." & cstrPatID & "." & cstrNo & _
                              ".4"
            Case "CT"
                pstrData(6) = "1.2.392.200202.1.2.1.1.1.90.11." & _
                              cstrDate & "." & cstrPatID & "." & cstrNo & _
                              ".5"
            Case "MR"
                pstrData(6) = "1.2.392.200202.1.2.1.1.1.90.11." & _
                              cstrDate & "." & cstrPatID & "." & cstrNo & _
                              ".6"
            Case "CR"
                pstrData(6) = "1.2.392.200202.1.2.1.1.1.90.11." & _
                              cstrDate & "." & cstrPatID & "." & cstrNo & _
                              ".7"
            Case "MG"
                pstrData(6) = "1.2.392.200202.1.2.1.1.1.90.11." & _
                              cstrDate & "." & cstrPatID & "." & cstrNo & _
                              ".8"
            Case "DR"
                pstrData(6) = "1.2.392.200202.1.2.1.1.1.90.11." & _
                              cstrDate & "." & cstrPatID & "." & cstrNo & _
                              ".9"
        End Select
        If Len(pstrSOP01) >= 1 Then pstrData(6) = pstrSOP01
        pstrVR(6) = "STR"

        pstrTag1(7) = "0008"
        pstrTag2(7) = "0020"
        pstrData(7) = cstrDate
        pstrVR(7) = "STR"

        pstrTag1(8) = "0008"
        pstrTag2(8) = "0021"
        pstrData(8) = cstrDate
        pstrVR(8) = "STR"

        pstrTag1(9) = "0008"
        pstrTag2(9) = "0023"
        pstrData(9) = cstrDate
        pstrVR(9) = "STR"

        pstrTag1(10) = "0008"
        pstrTag2(10) = "0030"
        pstrData(10) = "101010"
        pstrVR(10) = "STR"

        pstrTag1(11) = "0008"
        pstrTag2(11) = "0031"
        pstrData(11) = "101010"
        pstrVR(11) = "STR"

        pstrTag1(12) = "0008"
        pstrTag2(12) = "0033"
        pstrData(12) = "101010"
        pstrVR(12) = "STR"

        pstrTag1(13) = "0008"
        pstrTag2(13) = "0050"
        pstrData(13) = cstrAccessionNo
        pstrVR(13) = "STR"

        pstrTag1(14) = "0008"
        pstrTag2(14) = "0060"
        ' Modality (0008,0060) is copied only for the ten listed codes, and any other code keeps
        ' the slot's earlier value.
        Select Case cstrMod
            Case "ES"
                pstrData(14) = "ES"
            Case "US"
                pstrData(14) = "US"
            Case "OT"
                pstrData(14) = "OT"
            Case "ECG"
                pstrData(14) = "ECG"
            Case "SC"
                pstrData(14) = "SC"
            Case "CT"
                pstrData(14) = "CT"
            Case "MR"
                pstrData(14) = "MR"
            Case "CR"
                pstrData(14) = "CR"
            Case "MG"
                pstrData(14) = "MG"
            Case "DR"
                pstrData(14) = "DR"
        End Select
        pstrVR(14) = "STR"

        pstrTag1(15) = "0008"
        pstrTag2(15) = "0070"
        pstrData(15) = "TOAINC"
        pstrVR(15) = "STR"

        pstrTag1(16) = "0008"
        pstrTag2(16) = "0080"
        pstrData(16) = "ELVEZO"
        pstrVR(16) = "STR"

        pstrTag1(17) = "0008"
        pstrTag2(17) = "1010"
        pstrData(17) = "TOACAP"
        pstrVR(17) = "STR"

        pstrTag1(18) = "0008"
        pstrTag2(18) = "1090"
        pstrData(18) = "TOACAPTURE"
        pstrVR(18) = "STR"

        pstrTag1(19) = "0010"
        pstrTag2(19) = "0010"
        pstrData(19) = cstrNameP
        pstrVR(19) = "STR"

        pstrTag1(20) = "0010"
        pstrTag2(20) = "0020"
        pstrData(20) = cstrPatID
        pstrVR(20) = "STR"

        pstrTag1(21) = "0010"
        pstrTag2(21) = "0030"
        pstrData(21) = cstrBirth
        pstrVR(21) = "STR"

        pstrTag1(22) = "0010"
        pstrTag2(22) = "0040"
        pstrData(22) = cstrSex
        pstrVR(22) = "STR"

        pstrTag1(23) = "0018"
        pstrTag2(23) = "1000"
        pstrData(23) = "MELDARIA001"
        pstrVR(23) = "STR"

        pstrTag1(24) = "0018"
        pstrTag2(24) = "1200"
        pstrData(24) = cstrDate
        pstrVR(24) = "STR"

        pstrTag1(25) = "0018"
        pstrTag2(25) = "1201"
        pstrData(25) = "101010"
        pstrVR(25) = "STR"

        pstrTag1(26) = "0020"
        pstrTag2(26) = "000D"
        ' Study Instance UID uses branch .11, and the Series Instance UID below uses .12, each
        ' with date, patient ID and the modality suffix but no cstrNo, so all images for one date,
        ' patient and modality share both UIDs unless the override fields are set.
        Select Case cstrMod
            Case "ES"
                pstrData(26) = "1.2.392.200202.1.2.1.1.1.90.11." & _
                                cstrDate & "." & cstrPatID
            Case "US"
                pstrData(26) = "1.2.392.200202.1.2.1.1.1.90.11." & _
                                cstrDate & "." & cstrPatID & ".1"
            Case "OT"
                pstrData(26) = "1.2.392.200202.1.2.1.1.1.90.11." & _
                                cstrDate & "." & cstrPatID & ".2"
            Case "ECG"
                pstrData(26) = "1.2.392.200202.1.2.1.1.1.90.11." & _
                                cstrDate & "." & cstrPatID & ".3"
            Case "SC"
                pstrData(26) = "1.2.392.200202.1.2.1.1.1.90.11." & _
                                cstrDate & "." & cstrPatID & ".4"
            Case "CT"
                pstrData(26) = "1.2.392.200202.1.2.1.1.1.90.11." & _
                                cstrDate & "." & cstrPatID & ".5"
            Case "MR"
                pstrData(26) = "1.2.392.200202.1.2.1.1.1.90.11." & _
                                cstrDate & "." & cstrPatID & ".6"
            Case "CR"
                pstrData(26) = "1.2.392.200202.1.2.1.1.1.90.11." & _
                                cstrDate & "." & cstrPatID & ".7"
            Case "MG"
                pstrData(26) = "1.2.392.200202.1.2.1.1.1.90.11." & _
                                cstrDate & "." & cstrPatID & ".8"
            Case "DR"
                pstrData(26) = "1.2.392.200202.1.2.1.1.1.90.11." & _
                                cstrDate & "." & cstrPatID & ".9"
        End Select
        If Len(pstrSOP02) >= 1 Then pstrData(26) = pstrSOP02
        pstrVR(26) = "STR"

        pstrTag1(27) = "0020"
        pstrTag2(27) = "000E"
        Select Case cstrMod
            Case "ES"
                pstrData(27) = "1.2.392.200202.1.2.1.1.1.90.12." & _
                                    cstrDate & "." & cstrPatID
            Case "US"
                pstrData(27) = "1.2.392.200202.1.2.1.1.1.90.12." & _
                                    cstrDate & "." & cstrPatID & ".1"
            Case "OT"
                pstrData(27) = "1.2.392.200202.1.2.1.1.1.90.12." & _
                                    cstrDate & "." & cstrPatID & ".2"
            Case "ECG"
                pstrData(27) = "1.2.392.200202.1.2.1.1.1.90.12." & _
                                    cstrDate & "." & cstrPatID & ".3"
            Case "SC"
                pstrData(27) = "1.2.392.200202.1.2.1.1.1.90.12." & _
                                    cstrDate & "." & cstrPatID & ".4"
            Case "CT"
                pstrData(27) = "1.2.392.200202.1.2.1.1.1.90.12." & _
                                    cstrDate & "." & cstrPatID & ".5"
            Case "MR"
                pstrData(27) = "1.2.392.200202.1.2.1.1.1.90.12." & _
                                    cstrDate & "." & cstrPatID & ".6"
            Case "CR"
                pstrData(27) = "1.2.392.200202.1.2.1.1.1.90.12." & _
                                    cstrDate & "." & cstrPatID & ".7"
            Case "MG"
                pstrData(27) = "1.2.392.200202.1.2.1.1.1.90.12." & _
                                    cstrDate & "." & cstrPatID & ".8"
            Case "DR"
                pstrData(27) = "1.2.392.200202.1.2.1.1.1.90.12." & _
                                    cstrDate & "." & cstrPatID & ".9"
        End Select
        If Len(pstrSOP03) >= 1 Then pstrData(27) = pstrSOP03
        pstrVR(27) = "STR"


        pstrTag1(28) = "0020"
        pstrTag2(28) = "0010"

        ' The default study ID is the text "2", then GetRightString of the date with length 5,
        ' then the accession number, joined with no separators.
        pstrData(28) = "2" & GetRightString(cstrDate, cintTagLen) & cstrAccessionNo

        If Len(pstrstudy_id) >= 1 Then pstrData(28) = pstrstudy_id
        pstrVR(28) = "STR"

        pstrTag1(29) = "0020"
        pstrTag2(29) = "0011"
        ' Series number defaults to 1, and the instance number below defaults to cstrNo.
        pstrData(29) = "1"
        If Len(pstrseries_no) >= 1 Then pstrData(29) = pstrseries_no
        pstrVR(29) = "STR"

        pstrTag1(30) = "0020"
        pstrTag2(30) = "0013"
        pstrData(30) = cstrNo
        If Len(pstrimage_no) >= 1 Then pstrData(30) = pstrimage_no
        pstrVR(30) = "STR"

        '///////////////////////////////////////////////////////////////////////////////
        pstrTag1(31) = "0028"
        pstrTag2(31) = "0002"
        ' Three samples per pixel, photometric RGB and planar configuration 0 describe the
        ' per-pixel R,G,B interleaving that the pixel loop writes.
        pstrData(31) = "3"
        pstrVR(31) = "US"

        pstrTag1(32) = "0028"
        pstrTag2(32) = "0004"
        pstrData(32) = "RGB"
        pstrVR(32) = "STR"

        pstrTag1(33) = "0028"
        pstrTag2(33) = "0006"
        pstrData(33) = "0"
        pstrVR(33) = "US"

        pstrTag1(34) = "0028"
        pstrTag2(34) = "0010"
        ' Rows is the control height, and Columns includes the padding, so the header matches the
        ' row stride of the pixel buffer.
        pstrData(34) = OriY
        pstrVR(34) = "US"

        pstrTag1(35) = "0028"
        pstrTag2(35) = "0011"
        pstrData(35) = OriX + InsX
        pstrVR(35) = "US"

        pstrTag1(36) = "0028"
        pstrTag2(36) = "0100"
        ' Bits allocated and stored are 8, high bit is 7 and pixel representation is 0 (unsigned),
        ' one Byte per sample.
        pstrData(36) = "8"
        pstrVR(36) = "US"

        pstrTag1(37) = "0028"
        pstrTag2(37) = "0101"
        pstrData(37) = "8"
        pstrVR(37) = "US"

        pstrTag1(38) = "0028"
        pstrTag2(38) = "0102"
        pstrData(38) = "7"
        pstrVR(38) = "US"

        pstrTag1(39) = "0028"
        pstrTag2(39) = "0103"
        pstrData(39) = "0"
        pstrVR(39) = "US"

        ' Elements are built in index order 2 to 39, which is ascending tag order as listed here,
        ' and each one is followed by an AddByte call with gAddByte and gbiData.
        For i = 2 To 39
            Select Case pstrVR(i)
                Case "STR" : MakeTagData(pstrTag1(i), pstrTag2(i), pstrData(i))
                Case "US" : MakeTagDataUS(pstrTag1(i), pstrTag2(i), pstrData(i))
                Case "UL" : MakeTagDataUL(pstrTag1(i), pstrTag2(i), pstrData(i))
                Case "HEX" : MakeTagDataHex(pstrTag1(i), pstrTag2(i), pstrData(i))
            End Select

            AddByte(gAddByte, gbiData)
        Next

        ' Copies gAddByte from index 2 onward, which skips the two leading zero bytes that
        ' gAddByte was seeded with.
        ReDim tByte(gAddByte.Length - 1 - 2)
        Array.Copy(gAddByte, 2, tByte, 0, gAddByte.Length - 2)
        gAddByte = tByte

        '////////////////////////////////////////////////////////////////////////////
        ReDim retByte(7)
        ' Bytes E0 7F 10 00 are tag (7FE0,0010), Pixel Data, with group and element in
        ' little-endian order; bytes 4 to 7 hold its 32-bit length, lowest byte first.
        retByte(0) = &HE0
        retByte(1) = &H7F
        retByte(2) = &H10
        retByte(3) = &H0

        'RGBの場合は３倍すること。
        l = (OriX + InsX) * OriY * 3
        ' The length is split by repeated division with Int flooring: 644 columns by 480 rows give
        ' l = 927360, so byte 7 = 0, byte 6 = 14, byte 5 = 38 and byte 4 = 128, because 14*65536 +
        ' 38*256 + 128 = 927360. A length of 2^32 or more makes byte 7 exceed 255, and CByte
        ' throws OverflowException.
        retByte(7) = CByte(Int(l / 256 / 256 / 256))
        retByte(6) = CByte(Int(l / 256 / 256 - (retByte(7) * 256)))
        retByte(5) = CByte(Int(l / 256 - (retByte(7) * 256 * 256) - (retByte(6) * 256)))
        retByte(4) = CByte(l Mod 256)
        AddByte(gAddByte, retByte)

        '     ****************************** イメージを生成 *****************************
        '元画像(横,縦のサイズ）
        ReDim retByte(OriY * (OriX + InsX) * 3 - 1)

        ' Pixels are read one at a time with GetPixel; the loops count from 1 and subtract 1 to
        ' get bitmap coordinates.
        bmp = PictureBox1.Image
        For j0 = 1 To OriY '縦の数

            For i0 = 1 To OriX '横の数

                ' k is the offset of the pixel's first byte, with 3 bytes per pixel and (OriX +
                ' InsX) * 3 bytes per row: with 644 padded columns, i0 = 2 and j0 = 3 give 3 +
                ' 2*1932 = 3867, and red, green and blue go at k, k+1 and k+2.
                k = (i0 - 1) * 3 + (j0 - 1) * (OriX + InsX) * 3
                col = bmp.GetPixel(i0 - 1, j0 - 1)
                retByte(k + 2) = col.B
                retByte(k + 1) = col.G
                retByte(k) = col.R

            Next i0


        Next j0

        '挿入部
        If InsX >= 1 Then

            ' Padding columns OriX+1 to OriX+InsX of every row are set to zero, which appears as
            ' black at the right edge.
            For j0 = 1 To OriY '縦の数

                For i0 = OriX + 1 To OriX + InsX '横の数

                    k = (i0 - 1) * 3 + (j0 - 1) * (OriX + InsX) * 3
                    retByte(k + 2) = 0
                    retByte(k + 1) = 0
                    retByte(k) = 0

                Next i0


            Next j0
        End If


        '********************************************************************************
        AddByte(gAddByte, retByte)

        ' File number 1 is fixed, so this fails if number 1 is already open elsewhere in the
        ' program.
        'Binaryモードは切り詰めないので、前の（長い）ファイルの残りが後ろに残らないよう先に消す
        System.IO.File.Delete(pstrFileName)
        ' The file receives the tag elements, then the pixel header, then the pixel bytes, in the
        ' order they were added to gAddByte.
        FileOpen(1, pstrFileName, OpenMode.Binary, OpenAccess.Write)
        FilePut(1, gAddByte)
        FileClose(1)

    End Sub

    ''' <summary>
    ''' Empties TextBox38 to TextBox41 and changes none of the fields that RGB2DCMImage reads.
    ''' </summary>
    Private Sub Button17_Click(sender As System.Object, e As System.EventArgs) Handles Button17.Click
        TextBox38.Text = ""
        TextBox39.Text = ""
        TextBox40.Text = ""
        TextBox41.Text = ""

    End Sub

End Class
