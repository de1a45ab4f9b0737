' Converts among hexadecimal, decimal and two's-complement binary strings, and emulates 32-bit
' shifts by editing those strings. Dec2Bin yields 33 binary digits for magnitudes below 2^33. The
' shift functions cut that text to 32 digits before handing it to Bin2Dec, which reads the first
' digit as the sign. OppoBin followed by PlusOne negates a binary string, and Dec2Bin, Bin2Dec and
' MinBin all use that pair.
Namespace QQBackup
Module BinaryCalc
    '16进制转换成2进制
    Public Function Hex2Bin(ByVal sHex As String) As String
        Dim s() As String
        s = Split("0000,0001,0010,0011,0100,0101,0110,0111,1000,1001,1010,1011,1100,1101,1110,1111", ",")
        For i = 1 To Len(sHex)
            ' Each hex digit, matched case-insensitively, picks its 4-bit group from the table by
            ' its position; "A" sits at position 11, so index 10 gives "1010".
            Hex2Bin = Hex2Bin & s(InStr(1, "0123456789ABCDEF", Mid(sHex, i, 1), vbTextCompare) - 1)
        Next
        ' Sign-extends to 32 digits from the top bit, so "F" becomes 32 ones and "7" becomes 29
        ' zeros followed by 111.
        Select Case Left(Hex2Bin, 1)
            Case "0" : Hex2Bin = New String("0", 32 - Len(Hex2Bin)) + Hex2Bin
            Case "1" : Hex2Bin = New String("1", 32 - Len(Hex2Bin)) + Hex2Bin
        End Select
    End Function

    '2进制转换成16进制
    Public Function Bin2Hex(ByVal sBin As String) As String
        Dim iBin(3) As Short
        ' Sign-extending to 32 digits first lets each group of four map to one hex digit; "0101"
        ' yields "00000005".
        Select Case Left(sBin, 1)
            Case "0" : sBin = New String("0", 32 - Len(sBin)) + sBin
            Case "1" : sBin = New String("1", 32 - Len(sBin)) + sBin
        End Select
        For i = 1 To Len(sBin) \ 4
            iBin(0) = CShort(Mid(sBin, i * 4 - 3, 1))
            iBin(1) = CShort(Mid(sBin, i * 4 - 2, 1))
            iBin(2) = CShort(Mid(sBin, i * 4 - 1, 1))
            iBin(3) = CShort(Mid(sBin, i * 4, 1))
            ' Weights 8, 4, 2 and 1 give the digit value, plus one for the 1-based Mid; 1010 gives
            ' 10, position 11, "A".
            Bin2Hex = Bin2Hex + Mid("0123456789ABCDEF", iBin(0) * 8 + iBin(1) * 4 + iBin(2) * 2 + iBin(3) + 1, 1)
        Next
    End Function

    '10进制转换成2进制
    Public Function Dec2Bin(ByVal sDec As Decimal) As String
        '10进制正数转换成2进制为.除二取余法
        Select Case sDec
            Case Is >= 0
                Dim sTemp As String
                ' Small values skip the loop, whose exit test needs a quotient of at least 2, and
                ' are padded to the same 33 digits as the general path.
                If sDec < 4 Then
                    Dec2Bin = Right(New String("0", 33) & Convert.ToString(CInt(Int(sDec)), 2), 33)
                    Exit Function
                End If
                Do
                    ' The last decimal digit has the same parity as the whole number, so it gives
                    ' the low bit.
                    sTemp = (Right(sDec, 1) Mod 2) & sTemp
                    sDec = Int(sDec / 2)
                Loop Until Int(sDec / 2) = 1
                sTemp = (Right(sDec, 1) Mod 2) & sTemp
                ' The loop stops at a quotient of 2 or 3; after its low bit, the leading 1 is the
                ' final quotient. Example: 6 gives "1" & "10" = 110. From 2^33 on there is no
                ' padding and the result is longer than 33 digits; callers keep the low bits.
                Dec2Bin = New String("0", Math.Max(0, 32 - Len(sTemp))) & "1" & sTemp
                '10进制负数转换成2进制为：求出正得2进制，取反+1
            Case Is < 0
                ' Negative input takes the two's complement of the magnitude's digits; -1 gives 33
                ' ones, since 0...01 flips to 1...10 and PlusOne sets the last digit.
                Dec2Bin = Dec2Bin(-sDec)
                Dec2Bin = PlusOne(OppoBin(Dec2Bin))
        End Select
    End Function

    '2进制转换成10进制
    Public Function Bin2Dec(ByVal sBin As String) As Decimal
        Dim i As Integer
        Select Case Left(sBin, 1)
            Case "0"
                For i = 1 To Len(sBin)
                    '2进制配正数为按位*2的相应次方
                    Bin2Dec = Bin2Dec + CDec(Mid(sBin, i, 1)) * CDec(2 ^ (Len(sBin) - i))
                Next
            Case "1"
                '2进制负数为.先取反加一，再*-1
                ' A leading 0 keeps the magnitude positive: 1 followed by zeros negates to itself.
                sBin = PlusOne(OppoBin(sBin))
                Bin2Dec = -Bin2Dec("0" & sBin)
        End Select
    End Function

    ''' <summary>
    ''' Appends sDeg zeros and keeps the low 32 digits, so bits pushed past bit 31 are lost and the
    ''' new top digit becomes the sign; 3 shifted by 1 gives 6, while 2^30 shifted by 1 reads as
    ''' -2^31.
    ''' </summary>
    Public Function SLA(ByVal sNum As Decimal, ByVal sDeg As Integer) As String
        Dim sBin As String
        sBin = Dec2Bin(sNum)
        sBin += New String("0", sDeg)
        sBin = Microsoft.VisualBasic.Right(sBin, 32)
        SLA = Bin2Dec(sBin)
    End Function

    '逻辑左移，相当于乘2的sDeg次方
    Public Function SLL(ByVal sNum As Decimal, ByVal sDeg As Integer) As String
        Dim sBin As String
        '十进制转二进制
        sBin = Dec2Bin(sNum)
        '左移sDeg位
        sBin += New String("0", sDeg)
        '取后32位
        sBin = Microsoft.VisualBasic.Right(sBin, 32)
        '将左移后的二进制数转化成十进制
        SLL = Bin2Dec(sBin)
    End Function

    '算术右移 相当于除2的sDeg次方,前面补符号位
    Public Function SRA(ByVal sNum As Decimal, ByVal sDeg As Integer) As String
        Dim sBin As String
        '十进制转二进制
        sBin = Microsoft.VisualBasic.Right(Dec2Bin(sNum), 32)
        ' Keeping the right 32 of Dec2Bin's 33 digits makes the top digit the 32-bit sign;
        ' prepending sign copies and keeping the left 32 drops the low sDeg bits, so -8 shifted by
        ' 2 gives -2.
        Select Case Left(sBin, 1)
            '正数补0
            Case "0" : sBin = New String("0", sDeg) + sBin
            '负数补1
            Case "1" : sBin = New String("1", sDeg) + sBin
        End Select
        '取前32位
        sBin = Microsoft.VisualBasic.Left(sBin, 32)
        '将算术右移后的二进制数转化成十进制
        SRA = Bin2Dec(sBin)
    End Function

    '逻辑右移 相当于除2的sDeg次方，少于32位前面补0
    Public Function SRL(ByVal sNum As Decimal, ByVal sDeg As Integer) As String
        ' Zeros are prepended whatever the sign, so a negative value turns positive: -8 (FFFFFFF8)
        ' shifted by 28 leaves 1111, which is 15.
        Dim sBin As String
        '十进制转二进制
        sBin = Microsoft.VisualBasic.Right(Dec2Bin(sNum), 32)
        '前补0
        sBin = New String("0", sDeg) + sBin
        '取前32位
        sBin = Microsoft.VisualBasic.Left(sBin, 32)
        '将逻辑右移后的二进制数转化成十进制
        SRL = Bin2Dec(sBin)
    End Function

    '二进制取反
    Public Function OppoBin(ByVal sBin As String) As String
        Dim i As Integer
        For i = 1 To Len(sBin)
            ' Characters other than 0 and 1 are dropped rather than copied.
            Select Case Mid(sBin, i, 1)
                Case "0" : OppoBin = OppoBin + "1"
                Case "1" : OppoBin = OppoBin + "0"
            End Select
        Next
    End Function

    '二进制加一
    Public Function PlusOne(ByVal sBin As String) As String
        Dim t As Integer
        ' Finds the rightmost 0; adding one sets it and clears the ones after it, so 0111 becomes
        ' 1000. An all-ones string has no 0, and the result is the single digit "0".
        t = InStrRev(sBin, "0", -1, CompareMethod.Text)
        Select Case t
            Case 0 : PlusOne = 0
            Case Else : PlusOne = Microsoft.VisualBasic.Left(sBin, t - 1) + "1" + New String("0", Len(sBin) - t)
        End Select
    End Function

    '求一个二进制数的相反数
    Public Function MinBin(ByVal sBin As String) As String
        'Bin Not to Not Bin + 1
        sBin = OppoBin(sBin)
        ' Flip, then add one: 0011 becomes 1100, then 1101, which Bin2Dec reads as -3.
        MinBin = PlusOne(sBin)
    End Function

End Module
End Namespace
