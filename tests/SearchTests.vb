Imports System.Configuration
Imports System.Text
Imports wd02m.GoogleApi
Imports wd02m.GoogleServices
Imports Xunit

' The proxy and GoogleServices.Google in this process, against the search stand-in that start.sh serves on 127.0.0.1:8081.
Public Class SearchTests

    ''' <summary>
    ''' xUnit builds a new instance per test, so each test points at port 8081 again, even after
    ''' another test moved the URL to port 9.
    ''' </summary>
    Public Sub New()
        SetServiceUrl("http://127.0.0.1:8081/GoogleSearch.asmx")
    End Sub

    ' The first proxy makes Mono's System.Web answer for the settings, which a test process starts without.
    Private Shared Sub SetServiceUrl(ByVal url As String)
        ' The proxy is built before the setting is written, as the comment above needs.
        Dim service As New GoogleSearchService()
        ConfigurationManager.AppSettings.Set("wd02m.GoogleApi.GoogleSearchService", url)
    End Sub

    <Fact> Public Sub G2jGivesEachDayItsJulianDayNumber()
        Dim page As New Google4()
        ' 1582-10-04 at noon gives 2299160, so that date is counted in the Julian calendar; in the
        ' Gregorian one it would be 2299150.
        Assert.Equal(2451545, page.g2j(2000, 1, 1, 12, 0, 0))
        Assert.Equal(2299160, page.g2j(1582, 10, 4, 12, 0, 0))
        ' Midnight of 2026-01-01 is Julian date 2461041.5, and the expected 2461041 drops the half
        ' day.
        Assert.Equal({2461041, 2461042, 2461043}, {page.g2j(2026, 1, 1, 0, 0, 0), page.g2j(2026, 1, 2, 0, 0, 0), page.g2j(2026, 1, 3, 0, 0, 0)})
    End Sub

    <Fact> Public Sub GoogleSearchNumbersRowsFromStartAndStripsBold()
        Dim view As DataView = Google.GoogleSearch("tokyo WEATHER", start:=0, languageRestrict:="")
        Assert.Equal(1, view.Count)
        Assert.Equal(1, view(0)("AutoID"))
        Assert.Equal("Tokyo weather today", view(0)("Title"))
        Assert.Equal("Today's <b>weather</b> in <b>Tokyo</b>: sunny with a light breeze.", view(0)("Snippet"))
        Dim results As New GoogleSearchResult With {.resultElements = {New ResultElement With {.title = "a"}, New ResultElement With {.title = "<b>b</b>c"}}}
        view = Google.GetDataView(11, results)
        Assert.Equal({11, 12}, {view(0)("AutoID"), view(1)("AutoID")})
        ' Bold tags are stripped from titles only; the snippet above keeps them.
        Assert.Equal("bc", view(1)("Title"))
    End Sub

    <Fact> Public Sub GoogleSearchGivesNothingForNothingAndAnEmptyViewWhenTheServiceFails()
        Assert.Null(Google.GoogleSearch(Nothing))
        SetServiceUrl("http://127.0.0.1:9/")
        ' Nothing listens on port 9, so the call fails, and the expected result is an empty view
        ' rather than an exception.
        Assert.Equal(0, Google.GoogleSearch("東京").Count)
    End Sub

    <Fact> Public Sub ProxyAnswersEveryOperation()
        Dim service As New GoogleSearchService()
        Assert.Equal("東京の天気予報。今日は晴れ、明日はくもりのち雨。", Encoding.UTF8.GetString(service.doGetCachedPage("", "http://weather.example.com/tokyo")))
        Assert.Empty(service.doGetCachedPage("", "http://unknown.example.com/"))
        ' Each unknown word takes the known word at the least edit distance: tokio to tokyo is one
        ' change, and weathr to weather is one insertion.
        Assert.Equal("tokyo weather", service.doSpellingSuggestion("", "tokio weathr"))
        ' Words are lower-cased before the lookup, so Tokyo counts as known and no suggestion is
        ' given.
        Assert.Null(service.doSpellingSuggestion("", "Tokyo weather"))
        Dim results As GoogleSearchResult = service.EnddoGoogleSearch(service.BegindoGoogleSearch("", "東京 天気", 1, 2, True, "", False, "lang_ja", "", "", Nothing, Nothing))
        ' Of 4 hits, start 1 skips one and maxResults 2 takes two, so startIndex is 1+1=2 and
        ' endIndex is 1+2=3.
        Assert.Equal({4, 2, 3}, {results.estimatedTotalResultsCount, results.startIndex, results.endIndex})
        Assert.Equal("週末の<b>東京</b>は雨の<b>天気</b>", results.resultElements(0).title)
    End Sub
End Class
