''' <summary>
''' Tests the shared helpers by calling them directly and checking both what they return and what
''' they change: an INI file whose full text is compared afterward, an embedded sound written out to
''' disk, the ByRef index of Word, and the array that CutArray edits in place.
''' </summary>
Public Class WordfuncTests
    <Fact>
    Public Sub IniCallsRoundTripThroughTheStandIn()
        SetIniFile("t_wordfunc")
        ' Deleting the file first makes the key order and the final text predictable.
        IO.File.Delete(AppProFileName("t_wordfunc"))
        SetIniS("Net", "host", "example")
        ' Section and key names are matched without regard to case.
        Assert.Equal("example", GetIniS("net", "HOST", "other"))
        ' A missing key gives the default and is written back with it.
        Assert.Equal("first", GetIniS("Net", "missing", "first"))
        ' The first call wrote "first", so the default given here is ignored.
        Assert.Equal("first", GetIniS("Net", "missing", "second"))
        SetIniN("Net", "port", 5)
        SetIniN("Net", "delta", -5)
        Assert.Equal(5, GetIniN("Net", "port"))
        Assert.Equal(-5, GetIniN("Net", "delta"))
        ' A missing number gives the default and nothing is written.
        Assert.Equal(7, GetIniN("Net", "none", 7))
        SetIniS("Other", "x", "1")
        ' Net holds host, missing, port and delta; "none" was never written.
        Assert.Equal(4, GetIniInfo("Net"))
        DelIniKey("Net", "host")
        ' GetIniS reads through a 144-character buffer.
        SetIniS("Net", "long", New String("a"c, 200))
        ' One of the 144 places goes to the terminator, leaving 143 characters.
        Assert.Equal(143, GetIniS("Net", "long").Length)
        Assert.StartsWith("[Net]" & vbCrLf & "missing=first" & vbCrLf, IO.File.ReadAllText(AppProFileName("t_wordfunc")))
        DelIniSec("Net")
        Assert.Equal("[Other]" & vbCrLf & "x=1" & vbCrLf, IO.File.ReadAllText(AppProFileName("t_wordfunc")))
    End Sub

    <Fact>
    Public Sub LoadResDataFindsTheEmbeddedSound()
        Dim bytes() As Byte = Nothing
        Dim path As String = IO.Path.GetTempFileName()
        ' On success it returns "True", fills the array and writes the same bytes to the path.
        Assert.Equal("True", LoadResData("ding", bytes, path))
        Assert.Equal("RIFF", Text.Encoding.ASCII.GetString(bytes, 0, 4))
        Assert.Equal(bytes, IO.File.ReadAllBytes(path))
        Assert.StartsWith("读嵌入的资源文件失败!", LoadResData("nothing", bytes))
        Sound()
    End Sub

    <Fact>
    Public Sub WordCountsFromOneAndResetsLowIndexes()
        Dim n As Integer = 2
        Assert.Equal("b", Word("a b c", n))
        n = 0
        Assert.Equal("a", Word("a b c", n))
        ' An index of 0 is reset to 1 through the ByRef argument.
        Assert.Equal(1, n)
        Assert.Equal("", Word("a  b", 2))
        Assert.Throws(Of IndexOutOfRangeException)(Function() Word("a b", 3))
    End Sub

    <Fact>
    Public Sub CutArrayShiftsLaterItemsLeft()
        Dim p As New Object, x As New Object, q As New Object, r As New Object
        Dim a() As Object = {p, x, q, x, r}
        ' Both x are removed and p, q, r move up; 3 is how many remain, the last two slots keep
        ' their old values, and a missing item returns the full length of 5.
        Assert.Equal(3, CutArray(a, x))
        Assert.Equal(New Object() {p, q, r, x, r}, a)
        Assert.Equal(5, CutArray(a, New Object))
    End Sub
End Class
