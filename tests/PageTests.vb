Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Google4.aspx over HTTP, served by start.sh on 127.0.0.1:8080 with the search stand-in behind it.
Public Class PageTests
    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test starts with a fresh client and no
    ''' page, and must call Open before Post reads mPage.
    ''' </summary>
    Private ReadOnly mClient As New HttpClient()
    Private mPage As String

    Private Function Open() As String
        mPage = mClient.GetStringAsync("http://127.0.0.1:8080/Google4.aspx").Result
        Return mPage
    End Function

    ' Posts the fields with the view state of the page last shown, as its form does.
    Private Function Post(ByVal ParamArray fields As String()) As String
        ' The pattern needs the hidden field's attributes in the order name, id, value; if it
        ' finds none, an empty view state is posted.
        Dim values As New Dictionary(Of String, String) From {{"__VIEWSTATE", Regex.Match(mPage, "name=""__VIEWSTATE"" id=""__VIEWSTATE"" value=""([^""]*)""").Groups(1).Value}}
        ' Fields come as name and value pairs: ("lstResult", "3") posts lstResult=3, and a later
        ' pair with the same name overwrites an earlier one.
        For i As Integer = 0 To fields.Length - 1 Step 2
            values(fields(i)) = fields(i + 1)
        Next
        Dim response As HttpResponseMessage = mClient.PostAsync("http://127.0.0.1:8080/Google4.aspx", New FormUrlEncodedContent(values)).Result
        mPage = response.EnsureSuccessStatusCode().Content.ReadAsStringAsync().Result
        Return mPage
    End Function

    Private Function Search(ByVal words As String, ByVal days As String) As String()
        Post("txtQueryTerm", words, "lstDate", days, "cmdSearch", "検索")
        ' Titles are read from the lstResult buttons in the order they are rendered.
        Return Regex.Matches(mPage, "name=""lstResult"" value=""\d+"">([^<]*)<").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    <Fact> Public Sub SearchCommandLeadsToForm2AndBackToForm1()
        Open()
        Assert.Contains("id=""Form1""", mPage)
        Assert.Contains("name=""txtQueryTerm""", mPage)
        Assert.Contains("<option value=""36524"">100年</option>", mPage)
        Assert.Contains("id=""Form2""", Post("txtQueryTerm", "", "lstDate", "1", "cmdSearch", "検索"))
        Assert.Contains("name=""cmdSearch""", Post("cmdBack2", "戻る"))
    End Sub

    <Fact> Public Sub SearchListsTheTitlesMatchingEveryWordInTheRange()
        Open()
        Assert.Equal({"東京の天気予報", "週末の東京は雨の天気", "東京の天気 1998年の記録", "東京の天気データ"}, Search("東京 天気", "36524"))
        Post("cmdBack2", "戻る")
        ' With 365 instead of 36524 in lstDate, the test expects the 1998 title to drop out.
        Assert.DoesNotContain("東京の天気 1998年の記録", Search("東京 天気", "365"))
    End Sub

    <Fact> Public Sub PickedTitleShowsItsSnippetAndLinkAndBackKeepsTheList()
        Open()
        Search("東京 天気", "36524")
        Post("lstResult", "0")
        Assert.Contains("<b>東京</b>の今日と明日の<b>天気</b>、気温と降水確率。<br><a href=""http://weather.example.com/tokyo"" >http://weather.example.com/tokyo</a>", mPage)
        Assert.Contains(">東京の天気データ</button>", Post("cmdBack3", "戻る"))
        ' After cmdBack3 the list came back from view state, so index 3 still names the fourth
        ' title, whose ftp URL is written as plain text.
        Post("lstResult", "3")
        Assert.Contains("<br>ftp://ftp.example.com/weather/tokyo.csv", mPage)
        Assert.DoesNotContain("<a ", mPage)
    End Sub
End Class
