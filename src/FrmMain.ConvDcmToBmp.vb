Option Strict Off
Option Explicit On

Partial Public Class FrmMain
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Reads a DICOM file and records selected header values for the current image in gstrPatZoku.
	''' It then writes a 24-bit bottom-up BMP to a fixed output folder, but only when the
	''' photometric kind, planar configuration and bit depth form one of the handled combinations;
	''' other inputs only get their metadata recorded. pstrFullFileName is the path read, and
	''' pstrFileName only supplies the output name.
	''' </summary>
	Sub ConvDcmToBmp(ByVal pstrFullFileName As String, ByVal pstrFileName As String)
        Dim hdrarr() As Byte
        Dim inp() As Byte
        Dim fileno, i, j As Short
        Dim k As Short
        Dim strdcm As String
        Dim elelen As Integer
        Dim dcmlen As Short
        Dim elestr As String
        Dim recepno As Short
        Dim pt As Integer
        Dim ppoint As Integer
        Dim a() As Byte
        Dim X As Integer
        Dim y As Integer
        Dim sdp As Integer
        Dim dp As Integer
        Dim pp As Integer
        Dim bplow As Double
        Dim bphigh As Double
        ' AE1 holds header bytes in reverse file order, so AE1(1) is the most significant byte of
        ' a little-endian length.
        Dim AE1(8) As Byte
        Dim r1() As Integer
        Dim sc1() As Integer
        Dim sl1() As Integer
        Dim sh1() As Integer
        Dim nm1() As Integer
        Dim index1() As Short
        Dim ppbuf() As Byte
        Dim inp1() As Byte
        Dim vslicenum1 As Integer
        Dim vhmatrixsize1 As Integer
        Dim aint As Integer
        Dim scwidth1 As Long
        Dim sclevel1 As Long
        Dim sintercept As Long
        Dim hint1, lint1 As Integer
        Dim sintenti1 As Long
        Dim matualpha1 As Long
        Dim hpoint1 As Integer
        Dim vslope As Single
        Dim stroutf As String
        Dim strchozokencon() As String
        Dim vntri As String
        Dim vatai As String
        Dim vcolorkind2 As String
        Dim vbitalloc As String
        Dim vplanernumber1 As String
        Dim strconv As String
        Dim vchar As Short

        ' hdrarr is the 54-byte BMP file header plus info header; index1 has slots 0..20, of which
        ' 1..20 take escape positions and the end sentinel.
        ReDim hdrarr(53)
        ReDim r1(2)
        ReDim sc1(2)
        ReDim sl1(2)
        ReDim sh1(2)
        ReDim nm1(2)
        ReDim index1(20)
        ReDim strchozokencon(10)

        stroutf = pstrFileName

        ' The extension is swapped for .bmp in either all-lower or all-upper case; a name whose
        ' extension is in mixed case keeps it and fails the check below, so no conversion happens.
        stroutf = stroutf.Replace(".dcm", ".bmp")
        stroutf = stroutf.Replace(".DCM", ".bmp")
        stroutf = "C:\meldaria\bmpimage\" & stroutf

        If GetRightString(stroutf, 3) <> "bmp" Then
            Exit Sub
        End If


        strdcm = pstrFullFileName

        ' At most 100001 bytes are loaded for the header scan; the pixel branches reload the whole
        ' file later. A zero-length file gives an empty array, so the loop ends at once on its
        ' bound check.
        If FileLen(strdcm) <= 100000 Then
            ReDim inp(FileLen(strdcm) - 1)
        Else
            ReDim inp(100000)
        End If

        fileno = FreeFile()

        FileOpen(fileno, strdcm, OpenMode.Binary)

        FileGet(fileno, inp)

        FileClose(fileno)


        ' Slot 1 of r1, sc1, sl1, sh1 and nm1 takes the element offset pt, and slot 2 takes its
        ' value length, for the elements assigned below.
        r1(1) = 0 : sc1(1) = 0 : sl1(1) = 0 : sh1(1) = 0 : nm1(1) = 0
        r1(2) = 0 : sc1(2) = 0 : sl1(2) = 0 : sh1(2) = 0 : nm1(2) = 0


        ' These defaults apply when the header lacks the element: RGB, planar "1", 16 bits, level
        ' 0, width 1000, intercept 0, slope 1. So a file with no photometric element takes the RGB
        ' path.
        vcolorkind2 = "RGB"
        vplanernumber1 = "1"
        vbitalloc = "16"
        sclevel1 = 0
        scwidth1 = 1000
        sintercept = 0
        vslope = 1.0#

        strchozokencon(1) = ""
        strchozokencon(2) = ""

        ' pt sits one byte before the current element. The tag is at pt+1..pt+4, the VR or
        ' implicit length at pt+5..pt+8, and for short explicit VRs the value starts at pt+9. A
        ' run of zero bytes reads as tag 00000000 with length 0 and is stepped over 8 bytes at a
        ' time.
        pt = -1

        ' At most 500 elements are visited. The scan also stops at pixel data (7FE0,0010), or when
        ' the next header or value would pass the end of inp.
        For i = 1 To 500

            If pt + 12 > UBound(inp) Then
                Exit For
            End If

            ' Example: bytes 10 00 10 00 50 4E 08 00 at pt+1 give elestr "00100010", VR "PN" from
            ' AE1(4) and AE1(3), and length AE1(1)*256+AE1(2) = 8.
            AE1(1) = inp(pt + 8)
            AE1(2) = inp(pt + 7)
            AE1(3) = inp(pt + 6)
            AE1(4) = inp(pt + 5)

            ' Four FF bytes mark an undefined length. Only the 8-byte header is skipped, so the
            ' scan continues into the nested items rather than over them.
            If AE1(1) = &HFF And AE1(2) = &HFF And AE1(3) = &HFF And AE1(4) = &HFF Then
                elelen = 0
                pt = pt + 2 + 2 + 4 + elelen
            Else
                elestr = GetRightString("00" & Hex(inp(pt + 2)), 2) & GetRightString("00" & Hex(inp(pt + 1)), 2) & GetRightString("00" & Hex(inp(pt + 4)), 2) & GetRightString("00" & Hex(inp(pt + 3)), 2)
                If elestr = "7FE00010" Then
                    ' For implicit VR the value starts at pt+9, so ppoint is one byte before the
                    ' first pixel byte; the pixel loops below always add at least 1 to it.
                    ppoint = pt + 8
                    '明示的VR(OW/OB)ではVRと予約2バイトと長さ4バイトの後から画素
                    If Chr(AE1(4)) & Chr(AE1(3)) = "OW" Or Chr(AE1(4)) & Chr(AE1(3)) = "OB" Then ppoint = pt + 12
                    Exit For
                End If
                Select Case Chr(AE1(4)) & Chr(AE1(3))
                    ' These explicit VRs have a 2-byte length and keep pt as is, so their value
                    ' starts at pt+9.
                    Case "AE", "AS", "CS", "DA", "DS", "DT", "IS", "LO", "LT", "PN", "SH", "ST", "TM", "UI", "UL", "US", "AT", "FL", "FD", "SL", "SS"
                        elelen = CLng(AE1(1)) * 256 + CLng(AE1(2))
                    ' These VRs have 2 reserved bytes and a 4-byte length at pt+9..pt+12. Moving
                    ' pt 4 bytes forward keeps the common pt+9 value start and pt+8+elelen end
                    ' valid for them. With undefined length, elelen stays 0 and the final step
                    ' skips just the 12-byte header.
                    Case "OW", "OB", "SQ", "UN", "OF", "UT"
                        AE1(5) = inp(pt + 12)
                        AE1(6) = inp(pt + 11)
                        AE1(7) = inp(pt + 10)
                        AE1(8) = inp(pt + 9)
                        If AE1(5) = &HFF And AE1(6) = &HFF And AE1(7) = &HFF And AE1(8) = &HFF Then
                            elelen = 0
                            pt = pt + 2 + 2
                            GoTo skip
                        End If
                        elelen = CLng(AE1(5)) * 256 * 256 * 256 + CLng(AE1(6)) * 256 * 256 + CLng(AE1(7)) * 256 + CLng(AE1(8))
                        pt = pt + 2 + 2
                    ' Anything else is read as implicit VR, where the 4 bytes at pt+5..pt+8 form a
                    ' little-endian length.
                    Case Else
                        elelen = CLng(AE1(1)) * 256 * 256 * 256 + CLng(AE1(2)) * 256 * 256 + CLng(AE1(3)) * 256 + CLng(AE1(4))
                End Select
skip:
                '*********** VR check *********************

                If elestr = "49444D43" Then
                    ' When the tag bytes match this value, only those four bytes are passed over,
                    ' and the next element is read right after them.
                    pt = pt + 2 + 2
                Else
                    ' Values of length 0 or over 100 are neither decoded nor recorded, but the
                    ' step at the end still skips them. A value running past the loaded bytes ends
                    ' the scan.
                    If elelen = 0 Or elelen > 100 Then
                    ElseIf pt + 8 + elelen > UBound(inp) Then
                        Exit For
                    Else
                        Select Case GetVR(elestr)
                            Case "US", "UL"
                                ' GetVR chooses the branch from the tag alone, not from the VR
                                ' bytes in the file.
                                ReDim inp1(elelen - 1)
                                For y = 0 To elelen - 1
                                    inp1(y) = inp(pt + 9 + y)
                                Next
                                vntri = GetNum(inp1)
                            Case Else
                                Select Case elestr

                                    ' These text elements may contain ISO 2022 escape sequences
                                    ' (ESC = 0x1B). ppbuf is a 1-based copy of the value, so its
                                    ' positions match the 1-based escape indexes.
                                    Case "00100010", "00080080", "00080081", "00081030", "00081040", "00181030"  '--患者名、病院名など
                                        ReDim ppbuf(elelen)
                                        For y = 1 To elelen
                                            ppbuf(y) = inp(pt + 8 + y)

                                        Next
                                        For k = 1 To 20
                                            index1(k) = 0
                                        Next k
                                        Dim p As Short
                                        p = 1
                                        For k = 1 To elelen
                                            ' Up to 19 escape positions are kept. Slot p, at most
                                            ' 20, can then take the end sentinel, and index1(k+1)
                                            ' below stays inside the array.
                                            If ppbuf(k) = &H1B And p <= 19 Then
                                                index1(p) = k
                                                p = p + 1
                                            End If
                                        Next k
                                        ' Example: the 7-byte value "AB" ESC "$B" xx yy gives
                                        ' index1(1)=3 and index1(2)=8. The prefix "AB" is decoded
                                        ' first, then bytes 6..7 go to A2K as hex text.
                                        If p > 1 Then index1(p) = elelen + 1 '最後の区切りの後の文字列の終わり

                                        vatai = ""

                                        ' With no escape at all, the whole value is decoded as one
                                        ' string.
                                        If index1(1) = 0 Then

                                            strconv = ""
                                            recepno = 1
                                            dcmlen = elelen
                                            If dcmlen >= 1 Then
                                                ReDim inp1(dcmlen - 1)
                                                For y = 0 To dcmlen - 1
                                                    inp1(y) = ppbuf(recepno + y)
                                                Next
                                                vatai = vatai & " " & GetString(inp1, 1)
                                            End If

                                        End If

                                        ' Text before the first escape is decoded on its own; an
                                        ' escape at position 1 leaves no prefix.
                                        If index1(1) >= 2 Then
                                            strconv = ""
                                            recepno = 1
                                            dcmlen = index1(1) - 1
                                            If dcmlen >= 1 Then
                                                ReDim inp1(dcmlen - 1)
                                                For y = 0 To dcmlen - 1
                                                    inp1(y) = ppbuf(recepno + y)
                                                Next
                                                vatai = vatai & " " & GetString(inp1, 1)
                                            End If
                                        End If
                                        For k = 1 To 20

                                            ' The sentinel equals elelen+1, so it never passes
                                            ' this test; an escape in the very last byte is
                                            ' ignored.
                                            If index1(k) > 0 And index1(k) < elelen Then
                                                Select Case ppbuf(index1(k) + 1)
                                                    ' After the ESC and its two sequence bytes, the
                                                    ' bytes up to the next escape or the end are passed
                                                    ' to A2K as a string of two-digit hex values.
                                                    Case &H24 '--JIS2
                                                        strconv = ""
                                                        recepno = index1(k) + 3
                                                        dcmlen = index1(k + 1) - 1
                                                        For j = recepno To dcmlen
                                                            strconv = strconv + GetRightString("00" & Hex(ppbuf(j)), 2)
                                                        Next j
                                                        vatai = vatai & " " & A2K(strconv, "J")
                                                    ' For single-byte sets, dcmlen is the byte count
                                                    ' between the 3-byte sequence and the next escape,
                                                    ' and that range is decoded with GetString.
                                                    Case &H28, &H29   '--Iso
                                                        strconv = ""
                                                        recepno = index1(k) + 3
                                                        dcmlen = index1(k + 1) - index1(k) - 3
                                                        If dcmlen >= 1 Then
                                                            ReDim inp1(dcmlen - 1)
                                                            For y = 0 To dcmlen - 1
                                                                inp1(y) = ppbuf(recepno + y)
                                                            Next
                                                            vatai = vatai & " " & GetString(inp1, 1)
                                                        End If
                                                End Select
                                            End If
                                        Next k
                                        ' = and ^ are the person-name group and component
                                        ' separators and become spaces; LTrim then drops the space
                                        ' added before the first piece.
                                        vatai = Replace(vatai, "=", " ")
                                        vatai = Replace(vatai, "^", " ")


                                        vntri = LTrim(vatai)


                                    Case Else


                                        ReDim inp1(elelen - 1)
                                        For y = 0 To elelen - 1
                                            inp1(y) = inp(pt + 9 + y)
                                        Next

                                        vntri = GetString(inp1, 1)
                                End Select
                        End Select

                        ' Each recorded element goes into column i+4 of the current image's row as
                        ' "(tag) value"; columns 1..3 are filled after the scan.
                        If i <= 196 And gintImageCnt <= 1200 Then gstrPatZoku(gintImageCnt, i + 4) = "(" & elestr & ") " & vntri


                        Select Case elestr

                            Case "00080020" '--hiduke

                                strchozokencon(1) = Trim(vntri)


                            Case "00100010"  '--患者名
                                r1(1) = pt
                                r1(2) = elelen
                                strchozokencon(2) = Trim(vntri)
                            Case "00100020"  '--患者id
                                sc1(1) = pt
                                sc1(2) = elelen
                            Case "00100030"  '--birthday
                                sl1(1) = pt
                                sl1(2) = elelen
                            Case "00100040"  '--sex
                                sh1(1) = pt
                                sh1(2) = elelen
                            Case "00101010"  '--age
                                nm1(1) = pt
                                nm1(2) = elelen

                            Case "00280011"  '--横幅のピクセル数
                                ' 0028,0011 gives the column count (BMP width) and 0028,0010 the
                                ' row count (height). Val yields 0 for text that does not start
                                ' with a number.
                                vhmatrixsize1 = Val(vntri)
                            Case "00280010"  '--縦幅のピクセル数
                                vslicenum1 = Val(vntri)
                            Case "00280004"  '--colorkind
                                vcolorkind2 = Trim(vntri)
                            Case "00280006"  '--planer
                                vplanernumber1 = Trim(vntri)
                            Case "00280100"  '--bits allocated
                                vbitalloc = vntri

                            Case "00281050"   '--sclevel
                                sclevel1 = Val(vntri)
                            Case "00281051"   '--scwidth
                                scwidth1 = Val(vntri)
                            Case "00281052"   '--sintercept
                                sintercept = Val(vntri)
                            Case "00281053"   '--slope
                                vslope = Val(vntri)

                        End Select
                    End If
                    pt = pt + 2 + 2 + 4 + elelen
                End If
            End If

        Next i

        ' Images counted beyond 1200 get no row entry, using the same bound as inside the loop.
        If gintImageCnt <= 1200 Then
            gstrPatZoku(gintImageCnt, 1) = System.IO.Path.GetFullPath(stroutf.Replace("\", "/"))  'GetFiles の FullName と同じ形
            gstrPatZoku(gintImageCnt, 2) = strchozokencon(1)
            gstrPatZoku(gintImageCnt, 3) = strchozokencon(2)
        End If

        ' Both sizes stay 0 when absent. That passes these checks, and the branches below then
        ' write a header-only BMP.
        If vslicenum1 < 0 Or vhmatrixsize1 < 0 Then
            Exit Sub
        End If

        ' This guard only requires one byte per pixel to fit in the file; each branch below checks
        ' its exact size.
        If CLng(vslicenum1) * vhmatrixsize1 > FileLen(strdcm) Then
            Exit Sub
        End If

        ' Padding is counted in pixels: the width is rounded up to a multiple of 4, so
        ' (width+pad)*3 is also a multiple of 4. For example, width 510 gets pad 2, a stored width
        ' of 512 and a 1536-byte row. The header declares the padded width, so the pad pixels
        ' appear as zero-valued columns.
        matualpha1 = vhmatrixsize1 Mod 4
        If matualpha1 >= 1 Then
            matualpha1 = 4 - matualpha1
        End If

        ' The header starts with the "BM" signature, followed by the file size as a little-endian
        ' 32-bit value in bytes 2..5. Example: 512x512 with no pad gives 512*512*3+54 = 786486 =
        ' 0x000C0036, so bytes 5, 4, 3, 2 are 0, 12, 54\256=0 and 54.
        hdrarr(0) = &H42
        hdrarr(1) = &H4D
        hpoint1 = vslicenum1 * (vhmatrixsize1 + matualpha1) * 3 + 54
        hdrarr(5) = Int(hpoint1 / 256 / 256 / 256)
        hdrarr(4) = Int(hpoint1 / 256 / 256 - hdrarr(5) * 256)
        lint1 = hdrarr(4)
        hint1 = hdrarr(5)
        vchar = (hpoint1 - (hint1 * 256 * 256 * 256) - (lint1 * 256 * 256)) \ 256
        hdrarr(3) = vchar
        hdrarr(2) = hpoint1 Mod 256
        hdrarr(6) = 0
        hdrarr(7) = 0
        hdrarr(8) = 0
        hdrarr(9) = 0
        ' The pixel data offset is 54 (the 14-byte file header plus the 40-byte info header),
        ' followed by the info header size of 40.
        hdrarr(10) = 54
        hdrarr(11) = 0
        hdrarr(12) = 0
        hdrarr(13) = 0
        hdrarr(14) = 40
        hdrarr(15) = 0
        hdrarr(16) = 0
        hdrarr(17) = 0
        ' Width goes in bytes 18..21 and height in 22..25, both little-endian. A positive height
        ' makes the BMP bottom-up, which is why source rows are placed from the end below.
        hpoint1 = vhmatrixsize1 + matualpha1
        hdrarr(21) = Int(hpoint1 / 256 / 256 / 256)
        hdrarr(20) = Int(hpoint1 / 256 / 256 - hdrarr(21) * 256)
        hdrarr(19) = Int((hpoint1 / 256) - hdrarr(21) * 256 * 256 - hdrarr(20) * 256)
        hdrarr(18) = hpoint1 Mod 256

        hpoint1 = vslicenum1
        hdrarr(25) = Int(hpoint1 / 256 / 256 / 256)
        hdrarr(24) = Int(hpoint1 / 256 / 256 - hdrarr(25) * 256)
        hdrarr(23) = Int((hpoint1 / 256) - hdrarr(25) * 256 * 256 - hdrarr(24) * 256)
        hdrarr(22) = hpoint1 Mod 256


        ' This sets one plane, 24 bits per pixel and no compression (bytes 30..33 zero). The image
        ' size in 34..37 is the file size minus 54, and the resolution and palette fields stay 0.
        hdrarr(26) = 1
        hdrarr(27) = 0
        hdrarr(28) = 24
        hdrarr(29) = 0
        hdrarr(30) = 0
        hdrarr(31) = 0
        hdrarr(32) = 0
        hdrarr(33) = 0
        hpoint1 = vslicenum1 * (vhmatrixsize1 + matualpha1) * 3
        hdrarr(37) = Int(hpoint1 / 256 / 256 / 256)
        hdrarr(36) = Int(hpoint1 / 256 / 256 - hdrarr(37) * 256)
        lint1 = hdrarr(36)
        hint1 = hdrarr(37)
        vchar = (hpoint1 - (hint1 * 256 * 256 * 256) - (lint1 * 256 * 256)) \ 256
        hdrarr(35) = vchar
        hdrarr(34) = hpoint1 Mod 256

        hdrarr(38) = 0
        hdrarr(39) = 0
        hdrarr(40) = 0
        hdrarr(41) = 0
        hdrarr(42) = 0
        hdrarr(43) = 0
        hdrarr(44) = 0
        hdrarr(45) = 0
        hdrarr(46) = 0
        hdrarr(47) = 0
        hdrarr(48) = 0
        hdrarr(49) = 0
        hdrarr(50) = 0
        hdrarr(51) = 0
        hdrarr(52) = 0
        hdrarr(53) = 0


        If vcolorkind2 = "RGB" Then

            ' RGB needs 3 bytes per pixel after ppoint. The file is then re-read in full, because
            ' the scan buffer may have been truncated.
            If ppoint + 3L * vslicenum1 * vhmatrixsize1 > FileLen(strdcm) - 1 Then
                Exit Sub
            End If

            ReDim inp(FileLen(strdcm) - 1)

            fileno = FreeFile()

            FileOpen(fileno, strdcm, OpenMode.Binary)

            FileGet(fileno, inp)

            FileClose(fileno)


            Select Case vplanernumber1

                ' Planar "1" stores a whole red plane, then green, then blue, each rows*cols
                ' bytes. BMP wants blue, green, red per pixel, so blue comes from dp+2*pp and red
                ' from dp.
                Case "1"

                    ReDim a(vslicenum1 * (vhmatrixsize1 + matualpha1) * 3 + 54 - 1)

                    For y = 1 To vslicenum1
                        For X = 1 To vhmatrixsize1
                            ' sdp is one byte before the pixel's blue byte: header first, then
                            ' source row y placed at BMP row rows-y, then 3 bytes per column.
                            ' Example: with 2 rows and width 4, y=1 and X=1 give sdp = 0+12+53 =
                            ' 65, so the top source row lands in the last stored row.
                            sdp = ((X - 1) * 3) + ((vslicenum1 - y) * (vhmatrixsize1 + matualpha1) * 3) + 54 - 1
                            dp = ppoint + X + ((y - 1) * vhmatrixsize1)
                            pp = vhmatrixsize1 * vslicenum1
                            a(sdp + 1) = inp(dp + pp * 2)
                            a(sdp + 2) = inp(dp + pp)
                            a(sdp + 3) = inp(dp)
                        Next X
                    Next y

                    ' The header fills the first 54 bytes, which the pixel loop never writes, so
                    ' the order of the two loops does not matter.
                    For y = 1 To 54
                        a(y - 1) = hdrarr(y - 1)
                    Next y

                    FileOpen(1, stroutf, OpenMode.Binary, OpenAccess.Write)

                    FilePut(1, a)

                    FileClose(1)

                Case "0"


                    ReDim a(vslicenum1 * (vhmatrixsize1 + matualpha1) * 3 + 54 - 1)

                    For y = 1 To vslicenum1
                        For X = 1 To vhmatrixsize1
                            sdp = ((X - 1) * 3) + ((vslicenum1 - y) * (vhmatrixsize1 + matualpha1) * 3) + 54 - 1
                            ' Planar "0" interleaves R, G and B per pixel, so dp+1 is red and dp+3
                            ' blue; they are written back in reverse order.
                            dp = ppoint + ((X - 1) * 3) + ((y - 1) * vhmatrixsize1 * 3)
                            a(sdp + 1) = inp(dp + 3)
                            a(sdp + 2) = inp(dp + 2)
                            a(sdp + 3) = inp(dp + 1)
                        Next X
                    Next y

                    For y = 1 To 54
                        a(y - 1) = hdrarr(y - 1)
                    Next y

                    FileOpen(1, stroutf, OpenMode.Binary, OpenAccess.Write)

                    FilePut(1, a)

                    FileClose(1)


            End Select


        End If

        ' For 8-bit grayscale, each sample byte is copied into all three channels and the pad
        ' columns stay zero. MONOCHROME1 and other photometric kinds reach no branch and write no
        ' image.
        If vcolorkind2 = "MONOCHROME2" And vbitalloc = "8" Then

            If ppoint + CLng(vslicenum1) * vhmatrixsize1 > FileLen(strdcm) - 1 Then
                Exit Sub
            End If

            ReDim inp(FileLen(strdcm) - 1)

            fileno = FreeFile()

            FileOpen(fileno, strdcm, OpenMode.Binary)

            FileGet(fileno, inp)

            FileClose(fileno)

            ReDim a(vslicenum1 * (vhmatrixsize1 + matualpha1) * 3 + 54 - 1)

            For y = 1 To vslicenum1
                For X = 1 To vhmatrixsize1
                    sdp = ((X - 1) * 3) + ((vslicenum1 - y) * (vhmatrixsize1 + matualpha1) * 3) + 54 - 1
                    dp = ppoint + (X - 1) + ((y - 1) * vhmatrixsize1)
                    a(sdp + 1) = inp(dp + 1)
                    a(sdp + 2) = inp(dp + 1)
                    a(sdp + 3) = inp(dp + 1)
                Next X
            Next y

            For y = 1 To 54
                a(y - 1) = hdrarr(y - 1)
            Next y

            FileOpen(1, stroutf, OpenMode.Binary, OpenAccess.Write)

            FilePut(1, a)

            FileClose(1)

        End If

        If vcolorkind2 = "MONOCHROME2" And vbitalloc = "16" Then

            ' 16-bit grayscale uses 2 bytes per pixel, low byte first, so twice the pixel count
            ' must fit after ppoint.
            If ppoint + 2L * vslicenum1 * vhmatrixsize1 > FileLen(strdcm) - 1 Then
                Exit Sub
            End If

            ReDim inp(FileLen(strdcm) - 1)

            fileno = FreeFile()

            FileOpen(fileno, strdcm, OpenMode.Binary)

            FileGet(fileno, inp)

            FileClose(fileno)

            ReDim a(vslicenum1 * (vhmatrixsize1 + matualpha1) * 3 + 54 - 1)

            For y = 1 To vslicenum1
                For X = 1 To vhmatrixsize1
                    sdp = ((X - 1) * 3) + ((vslicenum1 - y) * (vhmatrixsize1 + matualpha1) * 3) + 54 - 1
                    dp = ppoint + ((X - 1) * 2) + ((y - 1) * vhmatrixsize1 * 2)

                    bplow = inp(dp + 1)
                    bphigh = inp(dp + 2)
                    sintenti1 = CLng(bphigh) * 256 + CLng(bplow)

                    ' Samples are always treated as signed 16-bit, so 65535 becomes -1.
                    If sintenti1 >= 32768 Then

                        sintenti1 = sintenti1 - 65536

                    End If

                    ' The sample is rescaled, then windowed: the level maps to mid-gray, and level
                    ' ± width/2 map to 0 and 255. Example: level 40, width 400, raw 1064, slope 1
                    ' and intercept -1024 give 40, then (40-40+200)*255/400 = 127.5, which is
                    ' stored in the Long as 128.
                    sintenti1 = (vslope * sintenti1) + sintercept

                    sintenti1 = ((sintenti1 - sclevel1 + (scwidth1 / 2)) * 255) / scwidth1

                    ' Values outside the window are clamped into 0..255 so they fit in a byte.
                    If sintenti1 <= 0 Then
                        sintenti1 = 0
                    End If

                    If sintenti1 >= 255 Then
                        sintenti1 = 255
                    End If

                    aint = sintenti1

                    a(sdp + 1) = aint
                    a(sdp + 2) = aint
                    a(sdp + 3) = aint

                Next X
            Next y

            For y = 1 To 54
                a(y - 1) = hdrarr(y - 1)
            Next y

            FileOpen(1, stroutf, OpenMode.Binary, OpenAccess.Write)

            FilePut(1, a)

            FileClose(1)



        End If
    End Sub
End Class
