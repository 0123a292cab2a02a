Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Parses the DICOM file named by pstrFullFileName element by element and lists each element in
    ''' ListView2. It picks out image size, photometric and windowing values plus study fields, then
    ''' writes a 24-bit uncompressed BMP to the fixed temp path, which the batch converter reads
    ''' right after this call. For photometric or bit-depth values other than the ones handled
    ''' below, or when a size check fails, no BMP is written.
    ''' </summary>
    Public Sub ConvDcmToBmp(ByVal pstrFullFileName As String, ByVal pstrFileName As String)
        Dim Pa(53) As Byte
        Dim pstrBmpFileName As String
        ' The output path is fixed, so each call overwrites the file left by the previous one.
        pstrBmpFileName = "C:\meldaria\temp\RGB.bmp"
        If GetRightString(pstrBmpFileName, 3) <> "bmp" Then Exit Sub
        Dim fname As String
        fname = pstrFullFileName
        Dim n1 As Short
        Dim a() As Byte
        Dim b() As Byte
        Dim c() As Byte
        ' At most the first 100001 bytes are read for header parsing, because ReDim b(100000)
        ' gives indices 0 to 100000. The pixels are read again from the full file later.
        If FileLen(fname) <= 100000 Then
            ReDim b(CInt(FileLen(fname) - 1))
        Else
            ReDim b(100000)
        End If
        n1 = CShort(FreeFile())
        FileOpen(n1, fname, OpenMode.Binary)
        FileGet(n1, b)
        FileClose(n1)
        Dim sLposis(2) As Integer     '氏名
        sLposis(1) = 0
        Dim sidposis(2) As Integer    '患者ID 
        sidposis(1) = 0
        Dim bposis(2) As Integer      '誕生日
        bposis(1) = 0
        Dim sexposis(2) As Integer    '性別
        sexposis(1) = 0
        Dim namaeposis(2) As Integer
        namaeposis(1) = 0
        sLposis(2) = 0
        sidposis(2) = 0
        bposis(2) = 0
        sexposis(2) = 0
        namaeposis(2) = 0
        ' liList holds the 1-based positions of escape bytes inside a name value, followed by a
        ' sentinel one past the value's end.
        Dim liList(20) As Short
        Dim dname(10) As String
        Dim elelen As Integer
        Dim vr As String
        Dim pbyte(8) As Byte
        Dim stockyoko As Integer
        Dim stocktate As Integer
        Dim pdatposi As Integer
        ' These defaults apply when the matching tag is absent: an RGB image in planar layout with
        ' 16 allocated bits.
        Dim pbitpixel As String = "RGB"
        Dim pchannel As String = "1"
        Dim pAllocatedbit As String = "16"
        pstrExDate = ""
        pstrstudy_id = ""
        pstrseries_no = ""
        pstrimage_no = ""
        pstrSOP01 = ""
        pstrSOP02 = ""
        pstrSOP03 = ""
        ' Window center, window width and rescale intercept are Long, so their Val results are
        ' rounded to whole numbers; only the slope keeps a fraction. Width 1000 is used when no
        ' window width tag is found.
        Dim pWidCenter As Long = 0
        Dim pWidWidth As Long = 1000
        Dim pIntercept As Long = 0
        Dim pSlope As Single = 1.0
        Dim pModality As String = ""
        dname(1) = ""
        dname(2) = ""
        ' pd is the index one before the current element, so b(pd + 1) is the element's first
        ' byte; starting at -1 makes the first element begin at byte 0.
        Dim pd As Integer = -1
        Dim Rcount As Integer = 0
        ListView2.Items.Clear()
        ' At most 500 elements are walked; anything after that, or past the buffer, is never
        ' parsed.
        For cnt = 1 To 500
            If pd + 8 > UBound(b) Then Exit For
            ' pbyte(1) to pbyte(4) hold element bytes 8 down to 5, so they can be combined as a
            ' big-endian number although the file is little-endian. In explicit VR, pbyte(4) and
            ' pbyte(3) are the two VR letters and pbyte(2), pbyte(1) the 2-byte length.
            pbyte(1) = b(pd + 8)
            pbyte(2) = b(pd + 7)
            pbyte(3) = b(pd + 6)
            pbyte(4) = b(pd + 5)
            ' A 4-byte length of all 0xFF means undefined length, so only the 8-byte header is
            ' skipped and the walk continues into the element's contents.
            If pbyte(1) = &HFF And pbyte(2) = &HFF And pbyte(3) = &HFF And pbyte(4) = &HFF Then
                elelen = 0
                pd = pd + 2 + 2 + 4 + elelen
            Else
                elelen = pbyte(1) * 256 * 256 * 256 + pbyte(2) * 256 * 256 + pbyte(3) * 256 + pbyte(4)
                Dim p3 As String
                ' Builds the tag as 8 hex digits, group then element, with each little-endian byte
                ' pair swapped; bytes 18 00 50 00 give "00180050". The "00" prefix pads
                ' single-digit Hex results to two characters.
                p3 = GetRightString("00" & Hex(b(pd + 2)), 2) & GetRightString("00" & Hex(b(pd + 1)), 2) & GetRightString("00" & Hex(b(pd + 4)), 2) & GetRightString("00" & Hex(b(pd + 3)), 2)
                If p3 = "7FE00010" Then
                    Dim vv() As String
                    ' Appending ",,," makes Split return at least four parts, so vv(1) exists even
                    ' when GetVRName returns an empty or one-part string.
                    vv = Split(GetVRName(p3) & ",,,", ",")
                    With ListView2
                        .Items.Add(p3, Rcount)
                        .Items.Item(Rcount).SubItems.Add(vv(1))
                        .Items.Item(Rcount).SubItems.Add(vv(0))
                        .Items.Item(Rcount).SubItems.Add(elelen)
                        .Items.Item(Rcount).SubItems.Add("")
                        Rcount = Rcount + 1
                    End With
                    ' pdatposi uses the same one-before convention, so pixel reads start at
                    ' pdatposi + 1. In implicit VR the value starts 8 bytes after the tag, and the
                    ' next line moves it 4 bytes further for explicit OW or OB. Parsing stops
                    ' here, so no element after the pixel data is read.
                    pdatposi = pd + 8
                    '明示的VR(OW/OB)ではVRと予約2バイトと長さ4バイトの後から画素
                    If Chr(pbyte(4)) & Chr(pbyte(3)) = "OW" OrElse Chr(pbyte(4)) & Chr(pbyte(3)) = "OB" Then pdatposi = pd + 12
                    Exit For
                End If
                ' From here bytes 5 and 6 are taken as VR letters; when they match none of the
                ' names below, the 4-byte implicit length is used instead.
                vr = Chr(pbyte(4)) & Chr(pbyte(3))
                If vr = "AE" OrElse _
                vr = "AS" OrElse _
                vr = "CS" OrElse _
                vr = "DA" OrElse _
                vr = "DS" OrElse _
                vr = "DT" OrElse _
                vr = "IS" OrElse _
                vr = "LO" OrElse _
                vr = "LT" OrElse _
                vr = "PN" OrElse _
                vr = "SH" OrElse _
                vr = "ST" OrElse _
                vr = "TM" OrElse _
                vr = "UI" OrElse _
                vr = "UL" OrElse _
                vr = "US" OrElse _
                vr = "AT" OrElse _
                vr = "FL" OrElse _
                vr = "FD" OrElse _
                vr = "SL" OrElse _
                vr = "SS" Then
                    ' Short-VR elements carry a 2-byte length; for example, pbyte(1) = 0x00 and
                    ' pbyte(2) = 0x0A give 10.
                    elelen = pbyte(1) * 256 + pbyte(2)
                Else
                    ' These VRs have 2 reserved bytes and then a 4-byte length, which makes the
                    ' header 12 bytes long.
                    If vr = "OW" OrElse vr = "OB" OrElse vr = "SQ" OrElse vr = "UN" OrElse vr = "OF" OrElse vr = "UT" Then
                        If pd + 12 > UBound(b) Then Exit For
                        pbyte(5) = b(pd + 12)
                        pbyte(6) = b(pd + 11)
                        pbyte(7) = b(pd + 10)
                        pbyte(8) = b(pd + 9)
                        If pbyte(5) = &HFF And pbyte(6) = &HFF And pbyte(7) = &HFF And pbyte(8) = &HFF Then
                            elelen = 0
                            ' Moving pd by 4 lets the common step below (8 + elelen) skip the
                            ' whole 12-byte header. An undefined length leaves elelen at 0, so the
                            ' walk enters the sequence items.
                            pd = pd + 2 + 2
                        Else
                            elelen = pbyte(5) * 256 * 256 * 256 + pbyte(6) * 256 * 256 + pbyte(7) * 256 + pbyte(8)
                            pd = pd + 2 + 2
                        End If
                    Else
                        elelen = pbyte(1) * 256 * 256 * 256 + pbyte(2) * 256 * 256 + pbyte(3) * 256 + pbyte(4)
                    End If
                End If
                Dim pValue As String
                ' For this tag code nothing is listed, and only 4 bytes are skipped here before
                ' the common 8 + elelen step below.
                If p3 = "49444D43" Then
                    pd = pd + 2 + 2
                Else
                    ' A value that is empty or longer than 100 bytes is listed with its length but
                    ' not decoded; its bytes are still skipped below.
                    If elelen = 0 Or elelen > 100 Then
                        Dim vv() As String
                        vv = Split(GetVRName(p3) & ",,,", ",")
                        With ListView2
                            .Items.Add(p3, Rcount)
                            .Items.Item(Rcount).SubItems.Add(vv(1))
                            .Items.Item(Rcount).SubItems.Add(vv(0))
                            .Items.Item(Rcount).SubItems.Add(elelen)
                            .Items.Item(Rcount).SubItems.Add("")
                            Rcount = Rcount + 1
                        End With
                    Else
                        ' Stops the walk when the value would run past the end of the buffer.
                        If elelen > UBound(b) - pd - 8 Then Exit For
                        vr = GetVR(p3)
                        ' The VR is looked up by tag with GetVR rather than taken from the stream,
                        ' so US and UL values go to GetNum even in implicit VR files.
                        If vr = "US" OrElse vr = "UL" Then
                            ReDim a(elelen - 1)
                            For bt = 0 To elelen - 1
                                a(bt) = b(pd + 9 + bt)
                            Next
                            pValue = GetNum(a)
                        Else
                            Select Case p3
                                Case "00100010", "00080080", "00080081", "00081030", "00081040", "00181030"
                                    ' c is filled from index 1, so the positions stored in liList
                                    ' match 1-based character positions within the value.
                                    ReDim c(elelen)
                                    For bs = 1 To elelen
                                        c(bs) = b(pd + 8 + bs)
                                    Next
                                    Dim j2 As Short
                                    For j2 = 1 To 20
                                        liList(j2) = 0
                                    Next j2
                                    Dim j1 As Short
                                    Dim pcha As Byte
                                    Dim vv1 As Short = 1
                                    ' Records each 0x1B, the ASCII escape byte that starts an ISO
                                    ' 2022 character-set switch, up to 19 of them.
                                    For j1 = 1 To elelen
                                        pcha = c(j1)
                                        If pcha = &H1B AndAlso vv1 < 20 Then
                                            liList(vv1) = j1
                                            vv1 = vv1 + 1
                                        End If
                                    Next j1
                                    ' The sentinel elelen + 1 closes the last segment, so its end
                                    ' is found the same way as the others.
                                    If vv1 > 1 Then liList(vv1) = elelen + 1 '最後の区切りの後の文字列の終わり
                                    pValue = ""
                                    ' With no escape at all, the whole value is decoded as
                                    ' single-byte text.
                                    If liList(1) = 0 Then
                                        Dim pu As Short = 1
                                        Dim modd As Short = elelen
                                        If modd >= 1 Then
                                            Dim ba() As Byte
                                            ReDim ba(modd - 1)
                                            For bt = 0 To modd - 1
                                                ba(bt) = c(pu + bt)
                                            Next
                                            pValue = pValue & " " & GetString(ba, 1)
                                        End If
                                    End If
                                    ' Text before the first escape is decoded the same way; an
                                    ' escape at position 1 leaves nothing to take here.
                                    If liList(1) >= 2 Then
                                        Dim pu As Short = 1
                                        Dim modd As Short = liList(1) - 1
                                        If modd >= 1 Then
                                            Dim ba() As Byte
                                            ReDim ba(modd - 1)
                                            For bt = 0 To modd - 1
                                                ba(bt) = c(pu + bt)
                                            Next
                                            pValue = pValue & " " & GetString(ba, 1)
                                        End If
                                    End If
                                    Dim pc As Byte
                                    Dim j4 As Short
                                    For j4 = 1 To 20
                                        ' The sentinel and an escape in the last byte are
                                        ' excluded, because neither has a byte after it.
                                        If liList(j4) <> 0 AndAlso liList(j4) < elelen Then
                                            pc = c(liList(j4) + 1)
                                            ' 0x24 is "$", which marks a multi-byte set. The bytes
                                            ' between the three-byte escape sequence and the next
                                            ' escape are turned into a hex string for A2K.
                                            If pc = &H24 Then
                                                Dim vv4 As String = ""
                                                Dim pu As Short = liList(j4) + 3
                                                For pp = pu To liList(j4 + 1) - 1
                                                    vv4 = vv4 & GetRightString("00" & Hex(c(pp)), 2)
                                                Next pp
                                                pValue = pValue & " " & A2K(vv4, "J")
                                            ElseIf pc = &H28 OrElse pc = &H29 Then
                                                Dim pu As Short = liList(j4) + 3
                                                Dim modd As Short = liList(j4 + 1) - liList(j4) - 3
                                                If modd >= 1 Then
                                                    Dim ba() As Byte
                                                    ReDim ba(modd - 1)
                                                    For bt = 0 To modd - 1
                                                        ba(bt) = c(pu + bt)
                                                    Next
                                                    pValue = pValue & " " & GetString(ba, 1)
                                                End If
                                            End If
                                        End If
                                    Next j4
                                    ' In person names "^" separates name components and "="
                                    ' separates the alphabetic, ideographic and phonetic groups,
                                    ' so both become spaces; for example, "A^B=C" becomes "A B C".
                                    pValue = Replace(pValue, "=", " ")
                                    pValue = Replace(pValue, "^", " ")
                                    pValue = LTrim(pValue)
                                Case Else
                                    ' Any other tag in this range is decoded as single-byte text
                                    ' from the full value.
                                    ReDim a(elelen - 1)
                                    For bt = 0 To elelen - 1
                                        a(bt) = b(pd + 9 + bt)
                                    Next
                                    pValue = GetString(a, 1)
                            End Select
                        End If
                        Dim vv() As String
                        vv = Split(GetVRName(p3) & ",,,", ",")
                        With ListView2
                            .Items.Add(p3, Rcount)
                            .Items.Item(Rcount).SubItems.Add(vv(1))
                            .Items.Item(Rcount).SubItems.Add(vv(0))
                            .Items.Item(Rcount).SubItems.Add(elelen)
                            .Items.Item(Rcount).SubItems.Add(Trim(pValue))
                            Rcount = Rcount + 1
                        End With

                        ' Only values decoded above reach this Select, so a tag with length 0 or
                        ' over 100 keeps its default.
                        Select Case p3
                            Case "00080020"
                                dname(1) = Trim(pValue)
                            Case "00080060"
                                pModality = Trim(pValue)
                            Case "00100010"
                                ' Each of these pairs keeps the element's pd and length, which
                                ' locate the value in the file.
                                sLposis(1) = pd
                                sLposis(2) = elelen
                                dname(2) = Trim(pValue)
                            Case "00100020"
                                sidposis(1) = pd
                                sidposis(2) = elelen
                            Case "00100030"
                                bposis(1) = pd
                                bposis(2) = elelen
                            Case "00100040"
                                sexposis(1) = pd
                                sexposis(2) = elelen
                            Case "00101010"
                                namaeposis(1) = pd
                                namaeposis(2) = elelen
                            Case "00280011" ' 幅
                                stockyoko = Val(pValue)
                            Case "00280010"   ' 高さ
                                stocktate = Val(pValue)
                            Case "00280004" 'Monochrome 1,Monochrome 2, RGB(Red-Green-Blue)
                                pbitpixel = Trim(pValue)
                            Case "00280006" 'カラープレーン数
                                pchannel = Trim(pValue)
                            Case "00280100" 'ビットサイズ
                                ' This value is kept untrimmed and compared as text later, so it
                                ' must be exactly "8" or "16" for a monochrome BMP to be written.
                                pAllocatedbit = pValue
                            Case "00281050"
                                pWidCenter = Val(pValue)
                            Case "00281051"
                                pWidWidth = Val(pValue)
                            Case "00281052"
                                pIntercept = Val(pValue)
                            Case "00281053"
                                pSlope = Val(pValue)
                            Case "00200010"
                                pstrstudy_id = Trim(pValue)
                            Case "00200011"
                                pstrseries_no = Trim(pValue)
                            Case "00200013"
                                pstrimage_no = Trim(pValue)
                            Case "00080018"   'SopInstanceUid
                                pstrSOP01 = Trim(pValue)
                            Case "0020000D"   'StudyInstanceUid
                                pstrSOP02 = Trim(pValue)
                            Case "0020000E"   'SeriesInstanceUid
                                pstrSOP03 = Trim(pValue)
                            Case Else
                        End Select
                    End If
                    ' The same bounds check is applied to elements that were only listed, before
                    ' their value is skipped.
                    If elelen > UBound(b) - pd - 8 Then Exit For
                    ' Skips the 8-byte header plus the value; for example, pd = 131 with a 10-byte
                    ' value moves pd to 149.
                    pd = pd + 2 + 2 + 4 + elelen
                End If
            End If
        Next
        ' An empty modality leaves ComboBox1 unchanged.
        If Len(pModality) >= 1 Then ComboBox1.Text = pModality
        ' An 8-character value in yyyyMMdd form is rebuilt as yyyy/MM/dd and converted to a Date
        ' on assignment; other lengths leave the picker unchanged.
        If Len(dname(1)) = 8 Then DateTimePicker1.Value = GetLeftString(dname(1), 4) & "/" & Mid(dname(1), 5, 2) & "/" & GetRightString(dname(1), 2)
        Dim pcheck As Long
        ' pcheck pads the pixel count per row to a multiple of 4, so each BMP row of (stockyoko +
        ' pcheck) * 3 bytes is also a multiple of 4. For example, width 510 gives pcheck 2 and
        ' rows of 1536 bytes.
        pcheck = stockyoko Mod 4
        If pcheck >= 1 Then
            pcheck = 4 - pcheck
        End If
        ' All size arithmetic below uses Integer, so the whole file size must fit; these Long
        ' products check that before anything is allocated.
        If stockyoko < 0 OrElse stocktate < 0 OrElse CLng(stocktate) * (CLng(stockyoko) + pcheck) * 3 + 54 > Integer.MaxValue Then Exit Sub
        'BMPファイル
        Dim M As Integer
        Dim subbox As Integer
        Dim yokobox As Integer
        Dim urabox As Short
        Dim j, k, t As Integer
        Dim syomen1, syomen As Integer
        Dim pPixValue As Long
        Dim pLowByte, pHighByte As Double
        ' Pa is the 54-byte BMP header: a 14-byte file header and then a 40-byte info header, with
        ' all fields little-endian, starting with the letters "BM".
        Pa(0) = &H42
        Pa(1) = &H4D
        'FILE SIZ
        yokobox = stocktate * (stockyoko + pcheck) * 3 + 54
        ' The file size is split into bytes, highest in Pa(5). For 512 by 512 pixels, 786486 gives
        ' Pa(5) = 0, Pa(4) = 12, Pa(3) = 0 and Pa(2) = 54.
        Pa(5) = Int(yokobox / 256 / 256 / 256)
        Pa(4) = Int(yokobox / 256 / 256 - Pa(5) * 256)
        k = Pa(4) : t = Pa(5)
        urabox = (yokobox - t * 256 * 256 * 256 - k * 256 * 256) \ 256
        Pa(3) = urabox
        Pa(2) = yokobox Mod 256
        'FILE SIZ END
        'ssd RESERVED1 2BYTE
        Pa(6) = 0
        Pa(7) = 0
        'kkk RESERVED1 2BYTE END
        'sss RESERVED2 2BYTE
        Pa(8) = 0
        Pa(9) = 0
        'sss RESERVED2 2BYTE END
        'hssss OFFSET FIND
        Pa(10) = &H36
        ' Bytes 10 to 13 give the pixel offset 54, which is right after this header.
        Pa(11) = 0
        Pa(12) = 0
        Pa(13) = 0
        'hssss OFFSET FIND END
        '\\\\\\\\\\\\\\\\\\\INFORMATION HEDASIZ 40BYTE
        Pa(14) = &H28
        ' Bytes 14 to 17 give the info header size, 40.
        Pa(15) = 0
        Pa(16) = 0
        Pa(17) = 0
        'JOUHOUSAIZ 4BYTE END
        'yokonumber 4BYTE
        yokobox = stockyoko + pcheck
        ' The padded width is split the same way; 512 gives Pa(19) = 2 and the other three bytes
        ' 0.
        Pa(21) = Int(yokobox / 256 / 256 / 256)
        Pa(20) = Int(yokobox / 256 / 256 - Pa(21) * 256)
        Pa(19) = Int(yokobox / 256 - Pa(21) * 256 * 256 - Pa(20) * 256)
        Pa(18) = yokobox Mod 256
        'yokonumber 4BYTE-END
        'tatenumber 4BYTE
        yokobox = stocktate
        ' The height is stored as a positive number, which makes the BMP bottom-up, so the pixel
        ' loops write source row 1 into the last BMP row.
        Pa(25) = Int(yokobox / 256 / 256 / 256)
        Pa(24) = Int(yokobox / 256 / 256 - Pa(25) * 256)
        Pa(23) = Int(yokobox / 256 - Pa(25) * 256 * 256 - Pa(24) * 256)
        Pa(22) = yokobox Mod 256
        'tatenumber 4BYTE-END
        'color no. 2BYTE one
        Pa(26) = 1
        ' Bytes 26 and 27 give one plane.
        Pa(27) = 0
        'color no. 2BYTE one
        '1TEN NI HITO ARAWASU BIT NO. 2BYTE
        Pa(28) = 24
        ' 24 bits per pixel, stored per pixel as blue, green, red.
        Pa(29) = 0
        '1TEN NI HITO ARAWASU BIT NO. 2BYTE END
        'goutai  KATACHI
        Pa(30) = 0
        ' Compression 0 means the pixels are uncompressed.
        Pa(31) = 0
        Pa(32) = 0
        Pa(33) = 0
        'goutai jouhou KATACHI
        'gazousurogas
        yokobox = stocktate * (stockyoko + pcheck) * 3
        ' Bytes 34 to 37 give the pixel data size, header excluded, split the same way as the file
        ' size.
        Pa(37) = Int(yokobox / 256 / 256 / 256)
        Pa(36) = Int(yokobox / 256 / 256 - Pa(37) * 256)
        'gazousurogas_ ijyou
        k = Pa(36) : t = Pa(37)
        urabox = (yokobox - t * 256 * 256 * 256 - k * 256 * 256) \ 256
        Pa(35) = urabox
        Pa(34) = yokobox Mod 256
        ' Bytes 38 to 53 hold resolution and palette counts, all zero.
        Pa(38) = 0
        Pa(39) = 0
        Pa(40) = 0
        Pa(41) = 0
        Pa(42) = 0
        Pa(43) = 0
        Pa(44) = 0
        Pa(45) = 0
        Pa(46) = 0
        Pa(47) = 0
        Pa(48) = 0
        Pa(49) = 0
        Pa(50) = 0
        Pa(51) = 0
        Pa(52) = 0
        Pa(53) = 0
        ' For RGB output, a pchannel value other than "0" or "1" writes nothing.
        If pbitpixel = "RGB" Then
            ' The whole file is read again, because the pixel data may lie past the 100001-byte
            ' header buffer.
            ReDim b(CInt(FileLen(fname) - 1))
            n1 = CShort(FreeFile())
            FileOpen(n1, fname, OpenMode.Binary)
            FileGet(n1, b)
            FileClose(n1)
            ' The last source byte read is pdatposi + height * width * 3, so a shorter file ends
            ' the call with no BMP written.
            If CLng(pdatposi) + CLng(stocktate) * stockyoko * 3 > UBound(b) Then Exit Sub
            Select Case pchannel
                Case "1"
                    ' The buffer covers the header and the padded rows; padding bytes stay 0.
                    ReDim a(stocktate * (stockyoko + pcheck) * 3 + 54 - 1)
                    For j = 1 To stocktate
                        For k = 1 To stockyoko
                            ' M + 1 is the BMP byte for source row j, column k. For a 4 by 4
                            ' image, j = 1 and k = 1 give M = 36 + 53 = 89, so index 90 is the
                            ' start of the last BMP row.
                            M = (k - 1) * 3 + (stocktate - j) * (stockyoko + pcheck) * 3 + 54 - 1
                            Dim pSrcPos As Integer
                            ' In planar layout all red samples come first, then all green, then
                            ' all blue, each plane being width * height bytes; pSrcPos is
                            ' one-based within a plane.
                            pSrcPos = pdatposi + k + (j - 1) * stockyoko
                            Dim pPlaneSize As Integer
                            pPlaneSize = stockyoko * stocktate
                            ' BMP stores blue first, so the third plane goes to M + 1 and the
                            ' first plane to M + 3.
                            a(M + 1) = b(pSrcPos + pPlaneSize * 2)
                            a(M + 2) = b(pSrcPos + pPlaneSize)
                            a(M + 3) = b(pSrcPos)
                        Next k
                    Next j
                    ' The header is copied in after the pixels; the order does not matter because
                    ' the pixels start at offset 54.
                    For k = 1 To 54
                        a(k - 1) = Pa(k - 1)
                    Next k
                    ' File number 1 is used here instead of a number from FreeFile.
                    FileOpen(1, pstrBmpFileName, OpenMode.Binary, OpenAccess.Write)
                    FilePut(1, a)
                    FileClose(1)
                Case "0"
                    ReDim a(stocktate * (stockyoko + pcheck) * 3 + 54 - 1)
                    For j = 1 To stocktate
                        For k = 1 To stockyoko
                            M = (k - 1) * 3 + (stocktate - j) * (stockyoko + pcheck) * 3 + 54 - 1
                            ' In interleaved layout red, green and blue sit together, 3 bytes per
                            ' pixel, and their order is reversed into the BMP.
                            syomen1 = pdatposi + (k - 1) * 3 + (j - 1) * stockyoko * 3
                            a(M + 1) = b(syomen1 + 3)
                            a(M + 2) = b(syomen1 + 2)
                            a(M + 3) = b(syomen1 + 1)
                        Next k
                    Next j
                    For k = 1 To 54
                        a(k - 1) = Pa(k - 1)
                    Next k
                    FileOpen(1, pstrBmpFileName, OpenMode.Binary, OpenAccess.Write)
                    FilePut(1, a)
                    FileClose(1)
            End Select
        End If
        ' For 8-bit grayscale, each stored byte becomes all three color bytes.
        If pbitpixel = "MONOCHROME2" And pAllocatedbit = "8" Then '胸部単純白黒用
            ReDim b(CInt(FileLen(fname) - 1))
            n1 = CShort(FreeFile())
            FileOpen(n1, fname, OpenMode.Binary)
            FileGet(n1, b)
            FileClose(n1)
            ' The bounds check allows one byte per pixel.
            If CLng(pdatposi) + CLng(stocktate) * stockyoko > UBound(b) Then Exit Sub
            ReDim a(stocktate * (stockyoko + pcheck) * 3 + 54 - 1)
            For j = 1 To stocktate
                For k = 1 To stockyoko
                    M = (k - 1) * 3 + (stocktate - j) * (stockyoko + pcheck) * 3 + 54 - 1
                    syomen = pdatposi + (k - 1) + (j - 1) * stockyoko
                    a(M + 1) = b(syomen + 1)
                    a(M + 2) = b(syomen + 1)
                    a(M + 3) = b(syomen + 1)
                Next k
            Next j
            For k = 1 To 54
                a(k - 1) = Pa(k - 1)
            Next k
            FileOpen(1, pstrBmpFileName, OpenMode.Binary, OpenAccess.Write)
            FilePut(1, a)
            FileClose(1)
        End If
        ' 16-bit grayscale is mapped to 8 bits through the rescale and window values.
        If pbitpixel = "MONOCHROME2" And pAllocatedbit = "16" Then '胸部単純白黒用
            ReDim b(CInt(FileLen(fname) - 1))
            n1 = CShort(FreeFile())
            FileOpen(n1, fname, OpenMode.Binary)
            FileGet(n1, b)
            FileClose(n1)
            ' The bounds check allows two bytes per pixel.
            If CLng(pdatposi) + CLng(stocktate) * stockyoko * 2 > UBound(b) Then Exit Sub
            ReDim a(stocktate * (stockyoko + pcheck) * 3 + 54 - 1)
            For j = 1 To stocktate
                For k = 1 To stockyoko
                    M = (k - 1) * 3 + (stocktate - j) * (stockyoko + pcheck) * 3 + 54 - 1
                    syomen = pdatposi + (k - 1) * 2 + (j - 1) * stockyoko * 2
                    ' The low byte comes first, little-endian.
                    pLowByte = b(syomen + 1)
                    pHighByte = b(syomen + 2)
                    pPixValue = CLng(pHighByte) * 256 + CLng(pLowByte)
                    ' The value is read as signed 16-bit; for example, 0xFC18 (64536) becomes
                    ' -1000.
                    If pPixValue >= 32768 Then
                        pPixValue = pPixValue - (65536)
                    End If
                    ' Rescale: slope times the stored value, plus the intercept.
                    pPixValue = pSlope * pPixValue + pIntercept
                    ' The window maps center - width/2 to 0 and center + width/2 to 255. For
                    ' example, center 40, width 400 and a rescaled value of 0 give (0 - 40 + 200)
                    ' * 255 / 400 = 102.
                    pPixValue = (pPixValue - pWidCenter + pWidWidth / 2) * 255 / pWidWidth
                    ' Values outside the window are clamped to 0 or 255.
                    If pPixValue <= 0 Then
                        pPixValue = 0
                    End If
                    If pPixValue >= 255 Then
                        pPixValue = 255
                    End If
                    ' pPixValue is Long, so the assignments above have already rounded the Double
                    ' results to whole numbers.
                    subbox = pPixValue
                    a(M + 1) = subbox
                    a(M + 2) = subbox
                    a(M + 3) = subbox
                Next k
            Next j
            For k = 1 To 54
                a(k - 1) = Pa(k - 1)
            Next k
            FileOpen(1, pstrBmpFileName, OpenMode.Binary, OpenAccess.Write)
            FilePut(1, a)
            FileClose(1)
        End If
    End Sub
End Class
