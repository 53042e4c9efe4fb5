''' <summary>The rules the searches rest on.</summary>
Public Class Rules
    <Fact>
    Public Sub RecentDaysBecomeADateRangeOfTheSameField()
        ' Formats the day that lies back days before today as yyyy/MM/dd; the escaped slash keeps
        ' the culture's date separator out.
        Dim day = Function(back As Integer) Today.AddDays(-back).ToString("yyyy\/MM\/dd")
        Assert.Equal("heart AND (""" & day(30) & """[PDat] : """ & day(0) & """[PDat]) AND x", RecentDate("heart AND ([PDat]Recent30) AND x"))
        Assert.Equal("(""" & day(7) & """[EDat] : """ & day(0) & """[EDat])", RecentDate("([EDat]Recent7)"))
        ' A lowercase tag is left as it is.
        Assert.Equal("heart[Title] AND ([pdat]recent7)", RecentDate("heart[Title] AND ([pdat]recent7)"))
        Assert.Equal("([PDat]Recent30) AND (""" & day(7) & """[EDat] : """ & day(0) & """[EDat])", RecentDate("([PDat]Recent30) AND ([EDat]Recent7)"))
        ' A tag with no ")" after it runs to the end of the text.
        Dim unclosed = Task.Run(Function() RecentDate("heart AND ([PDat]Recent30"))
        ' The five-second limit makes a scan that never ends fail the test instead of hanging it.
        Assert.True(unclosed.Wait(5000))
        Assert.Equal("heart AND (""" & day(30) & """[PDat] : """ & day(0) & """[PDat]", unclosed.Result)
    End Sub

    <Fact>
    Public Sub ChgTxtEncodesTheQueryForTheForm()
        ' Spaces become "+" and brackets, quotes, colons and "=" become percent escapes.
        Assert.Equal("%28%22a+b%22%5BTitle%5D%29+%3A+x%3Dy", ChgTxt("(""a b""[Title]) : x=y"))
    End Sub
End Class
