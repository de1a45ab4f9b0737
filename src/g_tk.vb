' Extracts the skey value from a cookie string, and hashes a string by starting at 5381, folding
' in each character code, then keeping the low 31 bits.
Namespace QQBackup
Module g_tk
    Public Function GetSkey(strCookies As String) As String
        '提取skey
        Dim intTmp As Integer
        Dim intEnd As Integer


        intTmp = InStr(strCookies, "skey=@")
        If intTmp = 0 Then
            Return "ERROR!"
        End If
        intEnd = InStr(intTmp + 7, strCookies, ";")
        If intEnd = 0 Then
            Return "ERROR!"
        End If
        ' For "skey=@abc;", intTmp is 1 and intEnd is 10, so Mid returns "@abc" with the @ kept.
        Return Mid(strCookies, intTmp + 5, intEnd - intTmp - 5)

    End Function


    Function get_gtk(ByVal str As String) As String
        Dim hash As String = "5381"
        Dim f As Decimal
        For i As Integer = 1 To Len(str)
            f = CDec(BinaryCalc.SLA(CDec(hash), 5))
            hash = CStr(CDbl(hash) + CDbl(f) + AscW(Mid(str, i, 1)))
        Next
        Return CStr(AndFunc(BinaryCalc.Dec2Bin(CDec(hash))))
    End Function
    '将字符串 进行 32位 与操作
    Public Function AndFunc(ByVal sBin As String) As Decimal
        ' Keeps only the rightmost 31 binary digits behind a leading zero, so the result stays
        ' below 2^31.
        Return BinaryCalc.Bin2Dec("0" & Right(sBin, 31))
    End Function

End Module
End Namespace
