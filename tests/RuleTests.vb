''' <summary>
''' The g_tk and binary helpers, and the rules that the jobs rest on.
''' </summary>
<Collection("ui")>
Public Class RuleTests
    ' g_tk as the blog server computes it: hash += (hash << 5) + code, the shift on 32 bits.
    Private Shared Function ServerGtk(strSkey As String) As String
        ' The start value is 5381. The hash lives in a Long, so only the shifted term is cut to 32
        ' bits. For "@" (code 64) the first step gives 5381 + (5381 << 5) + 64 = 5381 + 172192 +
        ' 64 = 177637.
        Dim lngHash As Long = 5381
        For Each c As Char In strSkey
            ' The value is masked to its low 32 bits both before and after the shift, so bits
            ' pushed past bit 31 are dropped, as they would be in a 32-bit int.
            Dim lngShift As Long = ((lngHash And &HFFFFFFFFL) << 5) And &HFFFFFFFFL
            ' Reads the 32-bit result as signed, so 0x80000000 becomes -2147483648 and the term
            ' can subtract from the hash.
            If lngShift >= &H80000000L Then lngShift -= &H100000000L
            ' The sum is not masked, so the hash can grow past 32 bits; the "@bWEnAYNMy" case
            ' relies on this.
            lngHash += lngShift + AscW(c)
        Next
        ' Only the low 31 bits are kept, so the text is always a non-negative decimal.
        Return CStr(lngHash And &H7FFFFFFFL)
    End Function

    <Fact>
    Public Sub SkeyAndGtkFromTheCookie()
        ' A cookie with no skey gives "ERROR!". So does one whose skey comes last with no p_skey
        ' after it.
        Assert.Equal("@kW3xYz9Ab", g_tk.GetSkey("uin=o10001; skey=@kW3xYz9Ab; p_skey=x"))
        Assert.Equal("ERROR!", g_tk.GetSkey("uin=o10001; p_skey=x"))
        Assert.Equal("ERROR!", g_tk.GetSkey("uin=o10001; skey=@kW3xYz9Ab"))
        ' The hash of "@bWEnAYNMy" passes 2^33 on the way.
        For Each strSkey As String In {"@kW3xYz9Ab", "@0a1B2c3D4", "ERROR!", "@bWEnAYNMy"}
            ' "ERROR!" is hashed like any other key, so a failed skey lookup still yields a g_tk
            ' that matches the reference.
            Assert.Equal(ServerGtk(strSkey), g_tk.get_gtk(strSkey))
        Next
    End Sub

    <Fact>
    Public Sub BinaryConversionsAndShiftsOn32Bits()
        ' Hex is widened to 32 bits by repeating its top bit: "F" fills all 32 bits, while a
        ' leading "0" pads with zeros.
        Assert.Equal(New String("1"c, 32), BinaryCalc.Hex2Bin("F"))
        Assert.Equal(New String("0"c, 24) & "10101011", BinaryCalc.Hex2Bin("0ab"))
        ' Binary is sign-extended from its leftmost bit, so "01010" gives 0000000A but "1010"
        ' gives FFFFFFFA.
        Assert.Equal("0000000A", BinaryCalc.Bin2Hex("01010"))
        Assert.Equal("FFFFFFFA", BinaryCalc.Bin2Hex("1010"))
        Assert.EndsWith("0110", BinaryCalc.Dec2Bin(6))
        Assert.Equal(1234567D, BinaryCalc.Bin2Dec(BinaryCalc.Dec2Bin(1234567)))
        Assert.Equal(-1234567D, BinaryCalc.Bin2Dec(BinaryCalc.Dec2Bin(-1234567)))
        Assert.Equal("1000", BinaryCalc.PlusOne("0111"))
        ' MinBin keeps the width and gives the two's complement, so 1 becomes 1111, which is -1 in
        ' four bits.
        Assert.Equal("1111", BinaryCalc.MinBin("0001"))
        Assert.Equal("12", BinaryCalc.SLA(3, 2))
        Assert.Equal("-16", BinaryCalc.SLL(-1, 4))
        ' Shifting 1 left by 31 lands on the sign bit, so the 32-bit result is negative.
        Assert.Equal("-2147483648", BinaryCalc.SLA(1, 31))
        Assert.Equal("-4", BinaryCalc.SRA(-8, 1))
        Assert.Equal("4", BinaryCalc.SRA(8, 1))
        ' The logical right shift fills with a zero, so -1 shifted right by 1 becomes the largest
        ' positive 32-bit value.
        Assert.Equal("2147483647", BinaryCalc.SRL(-1, 1))
        Assert.Equal("4", BinaryCalc.SRL(8, 1))
    End Sub

    <Fact>
    Public Sub NumberAndTextRules()
        Assert.True(IsNumber("10001"))
        Assert.False(IsNumber(""))
        Assert.False(IsNumber("10001 "))
        ' Full-width digits are not counted as numbers.
        Assert.False(IsNumber("１０"))
        ' Named entities, &nbsp; (char 160) and numeric entities are all decoded.
        Assert.Equal("<a> & 'x'" & ChrW(160) & "中", FormatString("&lt;a&gt; &amp; &#39;x&#39;&nbsp;&#20013;"))
        ' If the start marker or the end marker is missing, the result is an empty string.
        Assert.Equal("", GetContent("<div>a</div>", "<span>", "</div>"))
        Assert.Equal("", GetContent("<div>a", "<div>", "</div>"))
        ' <BR/> and the ends of block tags become CRLF, the remaining tags are dropped, and
        ' entities are decoded last.
        Assert.Equal("a" & vbCrLf & "b" & vbCrLf & "c" & vbCrLf & "<&>", DelHtml("<p>a<BR/>b</p><div class=""x"">c</div>&lt;&amp;&gt;"))
        ' UBB tags match in any case, but [s] has no rule and is left as it is.
        Assert.Equal("<u>x</u><img src=""http://h/p.png""> [s]y[/s]", ReplaceUBB("[U]x[/u][img]http://h/p.png[/img] [s]y[/s]"))
        Assert.Equal("", ReturnReplycontent("{""data"":{""blogid"":1,""replylist"":[]}}"))
        ' A JSON reply carrying an error code counts as zero posts.
        Assert.Equal(0, GetArtCount("{""code"":-4009,""subcode"":-4009}"))
    End Sub

    <Fact>
    Public Sub ConfigValuesAndFailedRequests()
        Ui.Start()
        Ui.Sql("INSERT INTO Config(QQ,GetType,BakType,ExpType,IsDownPic,BlogEffect) VALUES('10001','2','1','html',0,'3')")
        Ui.Run(Sub()
                   QQ = "10001"
                   ' The lookup uses the current QQ's Config row; IsDownPic 0 reads as "False".
                   Assert.Equal("False", GetColValue("Config", "IsDownPic"))
                   ' The table name matches in any case.
                   Assert.Equal("3", GetColValue("config", "BlogEffect"))
                   QQ = "10002"
                   ' A QQ with no Config row gets an empty string.
                   Assert.Equal("", GetColValue("Config", "BlogEffect"))
                   ' A request that fails comes back as text starting "ERRCode04:" instead of
                   ' throwing.
                   Assert.StartsWith("ERRCode04:", GetHtml("http://b.qzone.qq.com/cgi-bin/blognew/blog_output_data?uin=10001&blogid=9", ""))
                   Assert.StartsWith("ERRCode04:", ReqDownFile("http://user.qzone.qq.com/10001/none.png", Path.Combine(Path.GetTempPath(), "none.png")))
                   Assert.StartsWith("<html>", GetHtml("http://b.qzone.qq.com/cgi-bin/blognew/blog_output_data?uin=10001&blogid=1288001002", "a=1"))
               End Sub)
    End Sub
End Class
