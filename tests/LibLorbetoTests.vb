Imports LibLorbeto
Imports LibLorbeto.XMLClasses
Imports Xunit

''' <summary>
''' Checks clsCollection, clsXml and the settings store of the non-Windows library.
''' </summary>
Public Class LibLorbetoTests

    <Fact>
    Public Sub CollectionKeepsOrderAndKeys()
        Dim C As New clsCollection(Of String)
        C.Add("b", "KeyB")
        C.Add("d")
        ' Position 1 is the first place, so "a" goes before "b". Keys are matched without regard
        ' to case: "KEYB", "keya" and "keyA" all match.
        C.Add("a", "KeyA", 1)
        ' The fourth argument places "c" after the item with key "keyb", between "b" and "d".
        C.Add("c", Nothing, Nothing, "keyb")
        Assert.Equal({"a", "b", "c", "d"}, C.ToArray)
        Assert.Equal("b", C("KEYB"))
        Assert.Equal("a", C.ByKey("keya"))
        ' A key that already exists, in any case, is refused.
        Assert.Throws(Of ArgumentException)(Sub() C.Add("x", "keyA"))
        C.Remove("KeyA")
        ' After "a" is removed, the list is b, c, d. Index 2 is "c" because indexes start at 1.
        C.Remove(2)
        Assert.Equal({"b", "d"}, C.ToArray)
        Assert.False(C.Contains("KeyA"))
        Assert.Equal("d", C(C.LastIndex))
        ' Removing a key that is gone throws rather than doing nothing.
        Assert.Throws(Of KeyNotFoundException)(Sub() C.Remove("KeyA"))
    End Sub

    <Fact>
    Public Sub XmlValuesComeBackAndMissingOnesAreDefaults()
        Dim X As New clsXml
        ' EncloseInt takes a bare tag name, while the string and float forms take their opening
        ' and closing tags in full.
        Dim Xml As String = X.EncloseInt(-7, "LEFT") & X.EncloseString("<a & b>", "<T>", "</T>") & X.EncloseFloat(0.1, "<F>", "</F>")
        Assert.Equal(-7, X.ExtractInt(Xml, "LEFT"))
        ' Text holding <, & and > comes back unchanged.
        Assert.Equal("<a & b>", X.ExtractString(Xml, "<T>", "</T>"))
        Assert.Equal(0.1, X.ExtractFloat(Xml, "<F>", "</F>"))
        ' Missing tags give 0, Date.MinValue and False.
        Assert.Equal(0, X.ExtractInt(Xml, "TOP"))
        Assert.Equal(Date.MinValue, X.ExtractDate(Xml, "<D>", "</D>"))
        Assert.False(X.ExtractBoolean(Xml, "<B>", "</B>"))
        ' A closing tag that does not occur gives an empty string.
        Assert.Equal("", X.ExtractWithTags(Xml, "<T>", "</X>"))
        ' Both CRLF and a lone LF become "<br>" followed by CRLF.
        Assert.Equal("x<br>" & vbCrLf & "y<br>" & vbCrLf & "z", X.ReplaceCRLFWithBR("x" & vbCrLf & "y" & vbLf & "z"))
        ' < becomes &lt;, and characters beyond ASCII become their decimal code points.
        Assert.Equal("&lt;&#233;&#8364;", X.TextToHtmlConst("<é€"))
    End Sub

    <Fact>
    Public Sub SettingsComeBackAsTheDefaultsTypeAndSurviveAFile()
        Dim File As String = IO.Path.GetTempFileName()
        Dim S As New SJSettings.clsSettings
        S.sSet("Width", 640)
        S.sSet("Ratio", 1.5)
        S.sSet("On", True)
        S.sSet("Report", "60%")
        S.sSet("Link", "a=b")
        S.SaveSettings(File)
        S.LoadSettings(File)
        ' Setting names are matched without regard to case.
        Assert.Equal(640, S.sGet("width", 0))
        ' The stored value comes back as an Integer, the type of the default passed in.
        Assert.IsType(Of Integer)(S.sGet("Width", 0))
        Assert.Equal(1.5, S.sGet("Ratio", 0.0))
        Assert.Equal(True, S.sGet("On", False))
        ' "60%" cannot take the Integer default's type, so it comes back as the stored string.
        Assert.Equal("60%", S.sGet("Report", 790))
        ' A value that holds "=" survives saving and loading.
        Assert.Equal("a=b", S.sGet("Link", ""))
        Assert.Equal(5, S.sGet("Missing", 5))
        S.DeleteSettingByName("WIDTH")
        Assert.False(S.isSettingPresent("Width"))
    End Sub
End Class
