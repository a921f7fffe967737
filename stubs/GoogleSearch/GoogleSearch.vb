' Stand-in for the search service that wd02m.GoogleApi.GoogleSearchService calls, whose real server is gone:
' SOAP 1.1 RPC/encoded, searching the pages of pages.xml for real. The key is taken as given.
Imports System.Data
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace GoogleSearch

    <WebService(Namespace:="urn:GoogleSearch"), SoapRpcService(RoutingStyle:=SoapServiceRoutingStyle.RequestElement)>
    Public Class GoogleSearchService
        Inherits WebService

        Private Function Pages() As DataRowCollection
            Dim data As New DataSet
            data.ReadXml(Server.MapPath("pages.xml"))
            Return data.Tables("page").Rows
        End Function

        ' Every word outside daterange:A-B (Julian day numbers) must stand in the title or snippet; lr "lang_xx" keeps language xx.
        <WebMethod(), SoapRpcMethod(RequestNamespace:="urn:GoogleSearch", ResponseNamespace:="urn:GoogleSearch")>
        Public Function doGoogleSearch(ByVal key As String, ByVal q As String, ByVal start As Integer, ByVal maxResults As Integer, ByVal filter As Boolean, ByVal restrict As String, ByVal safeSearch As Boolean, ByVal lr As String, ByVal ie As String, ByVal oe As String) As <SoapElement("return")> GoogleSearchResult
            Dim watch As Stopwatch = Stopwatch.StartNew()
            Dim words As New List(Of String)
            Dim first As Integer = Integer.MinValue
            Dim last As Integer = Integer.MaxValue
            For Each token As String In q.Split(New Char() {" "c, "　"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim range As Match = Regex.Match(token, "^daterange:(\d+)-(\d+)$")
                If range.Success Then
                    first = Integer.Parse(range.Groups(1).Value)
                    last = Integer.Parse(range.Groups(2).Value)
                Else
                    words.Add(Regex.Escape(token))
                End If
            Next
            Dim matched As New Regex(String.Join("|", words.OrderByDescending(Function(word) word.Length)), RegexOptions.IgnoreCase)
            Dim hits As List(Of DataRow) = Pages().Cast(Of DataRow)().Where(Function(page) words.Count > 0 _
                AndAlso words.All(Function(word) Regex.IsMatch(page("title") & " " & page("snippet"), word, RegexOptions.IgnoreCase)) _
                AndAlso JulianDay(page("date")) >= first AndAlso JulianDay(page("date")) <= last _
                AndAlso (String.IsNullOrEmpty(lr) OrElse lr = "lang_" & page("lang"))).ToList()
            ' filter, restrict and safeSearch are ignored here, while the public service used them
            ' to fold near-duplicate results, restrict to a country or topic and drop adult
            ' content.
            Dim found As ResultElement() = hits.Skip(start).Take(maxResults).Select(Function(page) New ResultElement With {
                .title = matched.Replace(page("title"), "<b>$0</b>"), .snippet = matched.Replace(page("snippet"), "<b>$0</b>"), .URL = page("url")}).ToArray()
            Return New GoogleSearchResult With {.searchQuery = q, .estimatedTotalResultsCount = hits.Count, .resultElements = found,
                .startIndex = start + 1, .endIndex = start + found.Length, .searchTime = watch.Elapsed.TotalSeconds}
        End Function

        <WebMethod(), SoapRpcMethod(RequestNamespace:="urn:GoogleSearch", ResponseNamespace:="urn:GoogleSearch")>
        Public Function doGetCachedPage(ByVal key As String, ByVal url As String) As <SoapElement("return", DataType:="base64Binary")> Byte()
            For Each page As DataRow In Pages()
                If page("url") = url Then Return Encoding.UTF8.GetBytes(page("page_Text"))
            Next
            Return New Byte() {}
        End Function

        ' Each unknown word gives way to the nearest known one; Nothing when every word is known.
        <WebMethod(), SoapRpcMethod(RequestNamespace:="urn:GoogleSearch", ResponseNamespace:="urn:GoogleSearch")>
        Public Function doSpellingSuggestion(ByVal key As String, ByVal phrase As String) As <SoapElement("return")> String
            Dim known As New List(Of String)
            For Each page As DataRow In Pages()
                known.AddRange(Regex.Split((page("title") & " " & page("snippet") & " " & page("page_Text")).ToLower(), "\W+"))
            Next
            Dim words As String() = phrase.Split(" "c)
            Dim changed As Boolean = False
            For i As Integer = 0 To words.Length - 1
                Dim word As String = words(i).ToLower()
                If Not known.Contains(word) Then
                    words(i) = known.OrderBy(Function(other) Distance(word, other)).First()
                    changed = True
                End If
            Next
            Return If(changed, String.Join(" ", words), Nothing)
        End Function

        ' The Julian day number of a date: 2451545 is 2000-01-01.
        Private Shared Function JulianDay(ByVal day As String) As Integer
            Return Date.Parse(day).Subtract(#1/1/2000#).Days + 2451545
        End Function

        Private Shared Function Distance(ByVal a As String, ByVal b As String) As Integer
            Dim d(a.Length, b.Length) As Integer
            For i As Integer = 0 To a.Length
                d(i, 0) = i
            Next
            For j As Integer = 0 To b.Length
                d(0, j) = j
            Next
            For i As Integer = 1 To a.Length
                For j As Integer = 1 To b.Length
                    d(i, j) = Math.Min(Math.Min(d(i - 1, j), d(i, j - 1)) + 1, d(i - 1, j - 1) + If(a(i - 1) = b(j - 1), 0, 1))
                Next
            Next
            Return d(a.Length, b.Length)
        End Function
    End Class

    ''' <summary>
    ''' Only some fields of the public result type are carried; that type also held estimateIsExact,
    ''' searchComments, searchTips and directoryCategories, among others.
    ''' </summary>
    <SoapType("GoogleSearchResult", "urn:GoogleSearch")>
    Public Class GoogleSearchResult
        Public estimatedTotalResultsCount As Integer
        Public resultElements() As ResultElement
        Public searchQuery As String
        Public startIndex As Integer
        Public endIndex As Integer
        Public searchTime As Double
    End Class

    ''' <summary>
    ''' The public type also held summary, cachedSize, hostName and directory fields.
    ''' </summary>
    <SoapType("ResultElement", "urn:GoogleSearch")>
    Public Class ResultElement
        Public URL As String
        Public snippet As String
        Public title As String
    End Class

End Namespace
