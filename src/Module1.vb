''' <summary>
''' Shared state and helpers for reading and building DICOM data. It looks up a tag's VR and name in
''' the TagItem table, converts raw element bytes to numbers and text, and decodes JIS byte pairs
''' through ISO-2022-JP. The MakeTagData family turns a group, an element and a value into one
''' Implicit VR Little Endian element. Each builder ends in MakeTagValue, which replaces gbiData
''' with the new element, so a caller must take gbiData before building the next one. TableSet must
''' run before A2K, which uses the encoding it stores.
''' </summary>
Module Module1

    '********************************************************************
    '共通変数
    '********************************************************************
    'Form2 で選択したプリンター名と結果 ("OK" / "NG")
    Public gstrPriterName As String
    Public gstrPrintMode As String

    'DicomTag.dat の内容 (TagSet が 0〜2000 を埋める)
    Public Structure TagItemData
        Public TagCode As String
        Public TagName As String
        Public TagVR As String
    End Structure
    Public TagItem(2000) As TagItemData

    'DICOM 要素の組み立て用
    Public gbiData() As Byte
    Public gAddByte() As Byte

    'JIS X 0208 の変換表 (TableSet で設定)
    Private mencJis As System.Text.Encoding

    '--------------------------------------------------------------------
    '文字列の左 n 文字 / 右 n 文字
    '--------------------------------------------------------------------
    Public Function GetLeftString(ByVal pstrData As String, ByVal pintLen As Integer) As String
        Return Left(pstrData, pintLen)
    End Function

    Public Function GetRightString(ByVal pstrData As String, ByVal pintLen As Integer) As String
        Return Right(pstrData, pintLen)
    End Function

    '--------------------------------------------------------------------
    'タグコード (グループ+エレメントの16進8桁) から VR / "VR,名称" を返す
    '--------------------------------------------------------------------
    Public Function GetVR(ByVal pstrCode As String) As String
        Dim i As Integer
        ' Linear, case-sensitive scan of all 2001 slots; the first matching code wins, and ""
        ' means the code was not found.
        For i = 0 To 2000
            If TagItem(i).TagCode = pstrCode Then Return TagItem(i).TagVR
        Next
        Return ""
    End Function

    Public Function GetVRName(ByVal pstrCode As String) As String
        Dim i As Integer
        For i = 0 To 2000
            If TagItem(i).TagCode = pstrCode Then Return TagItem(i).TagVR & "," & TagItem(i).TagName
        Next
        Return ""
    End Function

    '--------------------------------------------------------------------
    'US / UL の値 (リトルエンディアン) を文字列で返す
    '--------------------------------------------------------------------
    Public Function GetNum(ByVal pbiData() As Byte) As String
        Dim lngNum As Long = 0
        Dim i As Integer
        ' Runs from the last byte to the first so that the last byte ends up most significant:
        ' {&H10, &H00} gives 0, then 0*256+16 = 16, returned as "16".
        For i = UBound(pbiData) To 0 Step -1
            lngNum = lngNum * 256 + pbiData(i)
        Next
        Return CStr(lngNum)
    End Function

    '--------------------------------------------------------------------
    'バイト列を１バイト文字の文字列にする (NUL は除く)
    '--------------------------------------------------------------------
    Public Function GetString(ByVal pbiData() As Byte, ByVal pintKbn As Integer) As String
        Dim strData As String = ""
        Dim i As Integer
        For i = 0 To UBound(pbiData)
            ' ChrW maps each byte to the code point of the same value, and NUL bytes anywhere are
            ' skipped rather than ending the text.
            If pbiData(i) <> 0 Then strData = strData & ChrW(pbiData(i))
        Next
        Return strData
    End Function

    '--------------------------------------------------------------------
    'JIS X 0208 のバイト対 (16進文字列) を漢字にする
    '--------------------------------------------------------------------
    Public Function A2K(ByVal pstrHex As String, ByVal pstrKbn As String) As String
        ' Room for ESC $ B, one byte per two hex digits and ESC ( B; e.g. 4 hex digits give 8
        ' bytes, and an odd last digit is ignored.
        Dim biData(Len(pstrHex) \ 2 + 5) As Byte
        Dim i As Integer
        'ESC $ B … ESC ( B で囲んで ISO-2022-JP として読む
        biData(0) = &H1B : biData(1) = &H24 : biData(2) = &H42
        For i = 0 To Len(pstrHex) \ 2 - 1
            biData(3 + i) = CByte("&H" & Mid(pstrHex, i * 2 + 1, 2))
        Next
        biData(UBound(biData) - 2) = &H1B : biData(UBound(biData) - 1) = &H28 : biData(UBound(biData)) = &H42
        ' Throws NullReferenceException if TableSet has not run yet.
        Return mencJis.GetString(biData)
    End Function

    Public Sub TableSet()
        mencJis = System.Text.Encoding.GetEncoding("iso-2022-jp")
    End Sub

    '--------------------------------------------------------------------
    'dest の後ろに src を付け足す
    '--------------------------------------------------------------------
    Public Sub AddByte(ByRef pbiDest() As Byte, ByVal pbiSrc() As Byte)
        ' pbiDest must already be an array, even an empty one; an empty source leaves its bounds
        ' unchanged.
        Dim intLen As Integer = pbiDest.Length
        ReDim Preserve pbiDest(intLen + pbiSrc.Length - 1)
        Array.Copy(pbiSrc, 0, pbiDest, intLen, pbiSrc.Length)
    End Sub

    '--------------------------------------------------------------------
    'DICOM 要素を１つ gbiData に作る (Implicit VR Little Endian)
    '--------------------------------------------------------------------
    Public Sub MakeTagData(ByVal pstrGroup As String, ByVal pstrElement As String, ByVal pstrData As String)
        Dim biValue() As Byte = System.Text.Encoding.Default.GetBytes(pstrData & "")
        '偶数長になるようにスペースを付ける
        If biValue.Length Mod 2 = 1 Then AddByte(biValue, New Byte() {&H20})
        MakeTagValue(pstrGroup, pstrElement, biValue)
    End Sub

    Public Sub MakeTagDataUS(ByVal pstrGroup As String, ByVal pstrElement As String, ByVal pstrData As String)
        ' Val gives 0 for text with no leading number; the value must lie in 0 to 65535 or CByte
        ' throws, e.g. 512 gives {0, 2}.
        Dim intValue As Integer = CInt(Val(pstrData & ""))
        MakeTagValue(pstrGroup, pstrElement, New Byte() {CByte(intValue Mod 256), CByte(intValue \ 256)})
    End Sub

    Public Sub MakeTagDataUL(ByVal pstrGroup As String, ByVal pstrElement As String, ByVal pstrData As String)
        ' CUInt rounds and throws for negative or too-large values; BitConverter writes in the
        ' machine's byte order.
        MakeTagValue(pstrGroup, pstrElement, BitConverter.GetBytes(CUInt(Val(pstrData & ""))))
    End Sub

    Public Sub MakeTagDataHex(ByVal pstrGroup As String, ByVal pstrElement As String, ByVal pstrHex As String)
        Dim biValue(Len(pstrHex) \ 2 - 1) As Byte
        Dim i As Integer
        For i = 0 To UBound(biValue)
            biValue(i) = CByte("&H" & Mid(pstrHex, i * 2 + 1, 2))
        Next
        MakeTagValue(pstrGroup, pstrElement, biValue)
    End Sub

    'グループ・エレメント・4バイト長・値の順に並べる
    Private Sub MakeTagValue(ByVal pstrGroup As String, ByVal pstrElement As String, ByVal pbiValue() As Byte)
        ' Both codes are hex text, written low byte first: MakeTagData("0010", "0010", "ABC")
        ' yields 10 00 10 00, then length 04 00 00 00, then 41 42 43 20.
        Dim intGroup As Integer = CInt("&H" & pstrGroup)
        Dim intElement As Integer = CInt("&H" & pstrElement)
        gbiData = New Byte() {CByte(intGroup Mod 256), CByte(intGroup \ 256), CByte(intElement Mod 256), CByte(intElement \ 256)}
        AddByte(gbiData, BitConverter.GetBytes(pbiValue.Length))
        AddByte(gbiData, pbiValue)
    End Sub

End Module
