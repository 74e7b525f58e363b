''' <summary>
''' Checks the KlaraContinuo station through ICNStation: Item and Rows build a page with a
''' speellijst list for PlayList, whose six-field rows are compared, and one case checks the address
''' built for a Japan time.
''' </summary>
Public Class KlaraContinuoTests

    Private ReadOnly station As CastaNet.ICNStation = New KlaraContinuo

    Private Shared Function Item(ByVal heading As String, ByVal body As String) As String
        Return "<li>" & heading & "<span>" & body & "</span></li>"
    End Function

    Private Function Rows(ByVal ParamArray items() As String) As List(Of String())
        Dim page As String = "<html><ul class=""speellijst"">" & String.Concat(items) & "</ul></html>"
        ' callCount 1 marks a first page read, and any next address PlayList sets is ignored.
        Return station.PlayList(page, 1, Nothing)
    End Function

    <Fact>
    Public Sub PlayListGivesSixFieldsPerTune()
        Dim result = Rows(Item("<span class=""bold"">14.05 - " & vbLf & "Fauré:</span>", "Pavane - " & vbLf & "Orchestre - " & vbLf & "CD 12"))
        ' The dot in the time is expected to become a colon, and the colon after the composer to
        ' be dropped.
        Assert.Equal({"14:05", "Fauré", "Pavane", "Orchestre", "CD 12", ""}, Assert.Single(result))
    End Sub

    <Fact>
    Public Sub PlayListSkipsItemsWithoutHeadingAndKeepsPartialTitles()
        Dim result = Rows(Item("", "Lost - " & vbLf & "Nobody"),
                          Item("<span class=""bold"">14.10 - " & vbLf & "Bartók:</span>", "Dances"),
                          Item("<span class=""bold"">14.20 - " & vbLf & "Ravel:</span>", "Suite - Menuet - " & vbLf & "Trio"))
        Assert.Equal(2, result.Count)
        Assert.Equal({"14:10", "Bartók", "Dances", "", "", ""}, result(0))
        ' The item with an empty heading is expected to be dropped, and only a dash before a line
        ' feed is expected to split a field.
        Assert.Equal({"14:20", "Ravel", "Suite - Menuet", "Trio", "", ""}, result(1))
    End Sub

    <Fact>
    Public Sub PlayListWithoutPlaylistBlockIsEmpty()
        Dim result = station.PlayList("<html><ul class=""menu""><li>x</li></ul></html>", 1, Nothing)
        Assert.NotNull(result)
        Assert.Empty(result)
    End Sub

    <Fact>
    Public Sub PlayListUrlUsesPreviousBelgianDay()
        ' 05:00 in Japan is the previous evening in Belgium, so the previous day is expected as a
        ' two-digit year, month and day.
        Assert.Equal("http://radio.klara.be/radio/continuo.php?date=261215", station.PlayListUrl(New Date(2026, 12, 16, 5, 0, 0)))
    End Sub

End Class
