Imports System.IO
Imports System.Text

Module fl_GetFileEncoding

    ' 获取文件编码，需要：Imports System.IO、Imports System.Text
    Public Function GetFileEncoding(ByVal theFileName As String) As System.Text.Encoding
        Dim tmpFileStream As New FileStream(theFileName, FileMode.Open, FileAccess.Read, FileShare.Read)

        Dim tmpByte() As Byte
        Using tmpBinaryReader As BinaryReader = New BinaryReader(tmpFileStream)
            ' ReadBytes returns fewer than two bytes when the file is shorter, which the length
            ' check below catches.
            tmpByte = tmpBinaryReader.ReadBytes(2)
            tmpBinaryReader.Close()
        End Using

        If tmpByte.Length < 2 Then
            Return Encoding.Default
        End If

        ' Only the first two bytes are compared, so EF BB counts as UTF-8 regardless of the third
        ' byte.
        If tmpByte(0) = &HEF AndAlso tmpByte(1) = &HBB Then       ' UTF-8
            Return System.Text.Encoding.UTF8
        ElseIf tmpByte(0) = &HFE AndAlso tmpByte(1) = &HFF Then   ' BigEndianUnicode
            Return System.Text.Encoding.BigEndianUnicode
        ElseIf tmpByte(0) = &HFF AndAlso tmpByte(1) = &HFE Then   ' Unicode
            Return System.Text.Encoding.Unicode
        Else
            Return Encoding.Default
        End If
    End Function

    Public Function UTFToUnicode(ByVal bytes() As Byte) As String
        ' Static, so the masks are filled on the first call only and kept for later calls.
        Static bitMask(5) As Byte   '1个字节有8个比特，一个UTF-8字符最多需要6个字节进行编码，bitMask是用来区分是几个字节构成一个UTF-8字符。
        Static bits As Boolean
        Dim eachBit As Long
        Dim value As Long    'hex value
        Dim length As Long      '   字节长度
        Dim index As Long
        Dim continueBytes As Long
        '初始化
        If bits = False Then
            'bitMask 10000000b = 128 = 80H
            '       01000000b = 64 = 40H
            '       00100000b = 32 = 20H
            '       00010000b = 16 = 10H
            '       00001000b = 8 =  08H
            '       00000100b = 4 = 04H
            bitMask(0) = &H80
            bitMask(1) = &H40
            bitMask(2) = &H20
            bitMask(3) = &H10
            bitMask(4) = &H8
            bitMask(5) = &H4
            bits = True
        End If
        On Error Resume Next '排队除因计算字符长度外的一切错误，利用错误机制取得字节数组的上界
        length = UBound(bytes) '取字节数组大小，即其上界
        UTFToUnicode = "" '初始化返回值
        For index = 0 To length
            '根据bitMask检察当前字节
            For eachBit = 0 To UBound(bitMask)
                ' eachBit ends as the count of leading 1 bits: 0 for ASCII, 3 for 1110xxxx.
                If (bytes(index) And bitMask(eachBit)) = 0 Then Exit For
            Next eachBit
            '为该字符赋初值，当前字节中对应bitMask中1 值的bit位变成0，而该位前面添加一个零，是为值
            '本身，即当前字节 And &H7F
            '对于非ASCII字符，假设当前字节是110xxxxx时，value=xxxxx，即对应的bitmask(1)中第一个 1
            '即11000000，它所对应的bit位前有一个零，所以减1。
            value = bytes(index)
            If eachBit > 1 Then
                For continueBytes = 1 To eachBit - 1
                    '判断下一个字节
                    If (bytes(index + continueBytes) And &HC0) = &H80 Then
                        ' Worked example for E4 B8 AD: E4*40h|38h=3938h, then
                        ' 3938h*40h|2Dh=E4E2Dh, then the mask FFFFh below gives 4E2Dh.
                        value = (value * &H40) Or (bytes(index + continueBytes) And &H3F)
                        '上式：bytes(index + continueBytes) And &H3F)把最上面的１０去掉，保留后６bit，value * &H40 使整个字符的长度增加６
                    Else
                        MsgBox("UTF-8编码出错！" & Hex(bytes(index + continueBytes)))
                    End If
                Next continueBytes
                ' Skip the continuation bytes just consumed; Next adds the final 1.
                index = index + eachBit - 1
            End If
            ' 处理剩余的位值
            Select Case eachBit
                ' The lead byte's length bits were shifted left with value, so each case masks
                ' them off.
                Case 0 'the bit should be 0
                    value = (value And &H7F)
                Case 1 'all bit should be 1
                    '目前不可能存在的一种情况。
                Case 2 '110xxxxx 保留11bit
                    value = (value And &H7FF)
                Case 3 '1110xxxx 保留16bit
                    value = (value And &HFFFF)
                Case 4 '11110xxx 保留21bit
                    value = (value And &H1FFFFF)
                Case 5 '111110xx 保留26bit
                    value = (value And &H3FFFFFF)
                Case 6 '1111110x 保留舍弃符号bit，剩余31bit
                    value = (value And &H7FFFFFFF)
            End Select
            ' ConvertFromUtf32 gives a surrogate pair for a character above FFFFh, which ChrW cannot take.
            UTFToUnicode = UTFToUnicode & Char.ConvertFromUtf32(value) '添加到输出结果
        Next index
    End Function

    ''' <summary>
    ''' The charset name of a text file for Encoding.GetEncoding: "utf-8", "utf-16" or "utf-16BE"
    ''' from its byte order mark, else "utf-8" when its bytes are valid UTF-8, else "GB2312" (read
    ''' as GBK). "" when the file cannot be read.
    ''' </summary>
    Public Function RunRecognizer(ByVal theFileName As String) As String
        Try
            Using theReader As New StreamReader(theFileName, New UTF8Encoding(False, True), True)
                theReader.ReadToEnd()
                Return theReader.CurrentEncoding.WebName
            End Using
        Catch ex As DecoderFallbackException
            Return "GB2312"
        Catch ex As Exception
            Return ""
        End Try
    End Function

End Module
