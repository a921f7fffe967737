Imports System
Imports System.Data
Imports System.Web
Imports System.Web.UI

Imports wd02m.GoogleApi

Public Class Google4
    Inherits System.Web.UI.MobileControls.MobilePage

#Region " Web フォーム デザイナにより生成されたコード "

    'この呼び出しは、Web フォーム デザイナで必要です。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'この位置にユーザー コードを記述して、初期化を行ってください。
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Instance fields do not survive a postback, so the results view is also kept in Session under
    ''' "GoogeResults" for the item-click handler.
    ''' </summary>
    Private mdvResults As DataView

    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click

        Dim query As String = txtQueryTerm.Text
        
        Dim julianToday As Integer
        Dim rangeDays As Integer
        Dim startDay As String
        Dim endDay As String
        ' The page switches to the results form before the query runs, so Form2 is the form
        ' rendered after this postback.
        ActiveForm = Form2


        '日付け指定
        rangeDays = Integer.Parse(lstDate.Selection.Value)
        ' g2j turns the current local time into a Julian day number, and the search range covers
        ' the rangeDays days before it. For example, julianToday 2450000 with rangeDays 7 gives
        ' startDay "2449993" and endDay "2450000".
        julianToday = g2j(DateTime.Now.Year, DateTime.Now.Month, DateTime.Now.Day, DateTime.Now.Hour, DateTime.Now.Minute, DateTime.Now.Second)
        startDay = (julianToday - rangeDays).ToString
        endDay = julianToday.ToString

        ' The daterange operator expects Julian day numbers, so the range is appended to the
        ' user's text as " daterange:2449993-2450000".
        query = query + " daterange:" + startDay + "-" + endDay

        'Google検索 : キー設定, キーワード, スタート, 検索結果, フィルター, ドメイン, セーフサーチ, 言語, encode, outputencode
        mdvResults = wd02m.GoogleServices.Google.GoogleSearch(query, "YOUR_GOOGLE_API_KEY", 0, 10, True, "", False, "lang_ja")
        ' This key must match, letter for letter, the key read back in lstResult_ItemCommand.
        Session("GoogeResults") = mdvResults
        lstResult.DataSource = mdvResults
        lstResult.DataBind()

    End Sub


    Private Sub lstResult_ItemCommand(ByVal sender As System.Object, ByVal e As System.Web.UI.MobileControls.ListCommandEventArgs) Handles lstResult.ItemCommand
        ' Subtracting one turns the item's value into a zero-based row index, so that value must
        ' count rows from 1.
        Dim ndx As Integer = Integer.Parse(e.ListItem.Value) - 1
        ' A new page instance handles the click, so the view is reloaded from Session rather than
        ' taken from the field.
        mdvResults = CType(Session("GoogeResults"), DataView)
        ActiveForm = Form3
        Dim url As String = Convert.ToString(mdvResults(ndx)("URL"))
        ' Only absolute http or https URLs become a link. The URL is attribute-encoded inside href
        ' and HTML-encoded as the visible text.
        If IsWebLink(url) Then
            txtvSnippet.Text = String.Format("{0}<br><a href=""{1}"" >{2}</a>", mdvResults(ndx)("Snippet"), HttpUtility.HtmlAttributeEncode(url), HttpUtility.HtmlEncode(url))
        Else
            txtvSnippet.Text = String.Format("{0}<br>{1}", mdvResults(ndx)("Snippet"), HttpUtility.HtmlEncode(url))
        End If

    End Sub

    Private Shared Function IsWebLink(ByVal url As String) As Boolean
        Dim uri As Uri = Nothing
        If Not Uri.TryCreate(url, UriKind.Absolute, uri) Then
            Return False
        End If
        Return uri.Scheme = Uri.UriSchemeHttp OrElse uri.Scheme = Uri.UriSchemeHttps
    End Function


    Private Sub cmdBack2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack2.Click
        ActiveForm = Form1

    End Sub

    Private Sub cmdBack3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack3.Click
        ActiveForm = Form2
    End Sub

    ''' <summary>
    ''' The date and time are turned into an integer Julian day number, using Gregorian rules for
    ''' years after 1585 and Julian calendar rules otherwise.
    ''' </summary>
    Public Function g2j(ByVal yy As Integer, ByVal mm As Integer, ByVal dd As Integer, ByVal hr As Integer, ByVal mn As Integer, ByVal sec As Integer) As Integer
        Dim z As Integer
        Dim ma As Integer
        Dim ya As Integer
        Dim yb As Integer
 
        ' Shifting negative years by one leaves no year zero between them and year 1.
        If yy < 0 Then '西暦１年以降を正と考える
            yy = yy + 1
        End If

        ' CInt rounds the fractional hour to a whole hour, so 10:45 (10.75) becomes 11.
        hr = CInt(hr + mn / 60 + sec / 3600)

        z = 1
        If yy <= 1585 Then '太陽歴導入(1582年)以前はユリウス暦
            z = 0
        End If

        ' Int((mm + 9) / 12) is 0 for January and February and 1 for later months.
        yb = CInt(-1 * Int(7 * (Int((mm + 9) / 12) + yy) / 4))
        Dim sign As Integer = 1
        If mm - 9 < 0 Then
            sign = -1
        End If
        'Int(mm - 9) = Int(abs((mm - 9)))とは異なる
        ma = mm - 9
        If ma < 0 Then
            ma = ma * -1
        End If
        ' For January and February, |mm - 9| / 7 is at least 1 and sign is -1, so ya is yy - 1.
        ' For other months, ya stays yy.
        ya = CInt(Int(yy + sign * Int(ma / 7)))
        ' This is the Gregorian century correction, and z * ya below applies it only when z is 1.
        ya = CInt(-1 * Int((Int(ya / 100) + 1) * 3 / 4))
        yb = CInt(yb + Int(275 * mm / 9) + dd + z * ya)
        ' All terms before -0.5 are integers, so the result drops by one when hr is below 12. The
        ' day number therefore changes at noon.
        yb = CInt(Int(yb + 1721027 + 2 * z + 367 * yy - 0.5 + hr / 24))

        Return yb
    End Function

End Class
