''' <summary>
''' Feeds a small page to ParseRecords and checks which divs become entries and which fields each
''' one gets.
''' </summary>
Public Class TouristInfoTests
    <Fact>
    Public Sub ParseRecordsTurnsEachPaddedDivIntoAnEntry()
        ' The img has a title but no href, so it leaves name alone, and the padding:5px div fails
        ' the style test.
        Dim page = "<html><body>" +
            "<div style=""padding:3px""><a href=""/wikipedia/Paris"" title=""Paris"">Paris</a><img title=""Flag""/>" +
            "<span>Capital of France</span><small>www.paris.fr</small></div>" +
            "<div style=""padding:3px""><a href=""/country/Italy"">Italy</a></div>" +
            "<div style=""padding:5px""><a href=""/country/Japan"">Japan</a></div>" +
            "</body></html>"

        Dim records = TouristInfo.ParseRecords(page)

        Assert.Equal(2, records.Count)
        Assert.Equal("Paris", records(0).title)
        Assert.Equal("Paris", records(0).name)
        Assert.Equal("Capital of France", records(0).description)
        Assert.Equal("www.paris.fr", records(0).url)
        Assert.Equal("Italy", records(1).title)
        Assert.Equal("Italy", records(1).name)
        ' Italy's div has no span or www text, so these fields stay empty.
        Assert.Equal("", records(1).description)
        Assert.Equal("", records(1).url)
    End Sub
End Class
