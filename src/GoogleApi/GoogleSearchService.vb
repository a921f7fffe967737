Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace GoogleApi
	''' <remarks/>
	<System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code"),  _
	 System.Web.Services.WebServiceBindingAttribute(Name:="GoogleSearchBinding", [Namespace]:="urn:GoogleSearch"),  _
	 System.Xml.Serialization.SoapIncludeAttribute(GetType(ResultElement))>  _
	Public Class GoogleSearchService
		Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

		''' <remarks/>
		Public Sub New()
			MyBase.New
			' An appSettings entry with this key overrides the endpoint, and the built-in address
			' below is used only when the entry is absent.
			Dim urlSetting As String = System.Configuration.ConfigurationManager.AppSettings("wd02m.GoogleApi.GoogleSearchService")
			If Not urlSetting Is Nothing Then
				Me.Url = urlSetting
			Else
				Me.Url = "http://api.google.com/search/beta2"
			End If
		End Sub

		''' <remarks/>
		<System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:GoogleSearchAction", RequestNamespace:="urn:GoogleSearch", ResponseNamespace:="urn:GoogleSearch")>  _
		Public Function doGetCachedPage(ByVal key As String, ByVal url As String) As <System.Xml.Serialization.SoapElementAttribute("return", DataType:="base64Binary")> Byte()
			' Invoke sends a SOAP RPC call with the array items as the arguments in declared
			' order. Element 0 of the reply is the "return" value, decoded from base64 into bytes.
			Dim results() As Object = Me.Invoke("doGetCachedPage", New Object() {key, url})
			Return CType(results(0),Byte())
		End Function

		''' <remarks/>
		Public Function BegindoGetCachedPage(ByVal key As String, ByVal url As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			' The IAsyncResult returned here must be passed to EnddoGetCachedPage, which is where
			' the result, or any fault, is obtained.
			Return Me.BeginInvoke("doGetCachedPage", New Object() {key, url}, callback, asyncState)
		End Function

		''' <remarks/>
		Public Function EnddoGetCachedPage(ByVal asyncResult As System.IAsyncResult) As Byte()
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),Byte())
		End Function

		''' <remarks/>
		<System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:GoogleSearchAction", RequestNamespace:="urn:GoogleSearch", ResponseNamespace:="urn:GoogleSearch")>  _
		Public Function doSpellingSuggestion(ByVal key As String, ByVal phrase As String) As <System.Xml.Serialization.SoapElementAttribute("return")> String
			' The reply's "return" element is read as a single string.
			Dim results() As Object = Me.Invoke("doSpellingSuggestion", New Object() {key, phrase})
			Return CType(results(0),String)
		End Function

		''' <remarks/>
		Public Function BegindoSpellingSuggestion(ByVal key As String, ByVal phrase As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("doSpellingSuggestion", New Object() {key, phrase}, callback, asyncState)
		End Function

		''' <remarks/>
		Public Function EnddoSpellingSuggestion(ByVal asyncResult As System.IAsyncResult) As String
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),String)
		End Function

		''' <remarks/>
		<System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:GoogleSearchAction", RequestNamespace:="urn:GoogleSearch", ResponseNamespace:="urn:GoogleSearch")>  _
		Public Function doGoogleSearch(ByVal key As String, ByVal q As String, ByVal start As Integer, ByVal maxResults As Integer, ByVal filter As Boolean, ByVal restrict As String, ByVal safeSearch As Boolean, ByVal lr As String, ByVal ie As String, ByVal oe As String) As <System.Xml.Serialization.SoapElementAttribute("return")> GoogleSearchResult
			' The argument array must follow the method's parameter order, because Invoke maps
			' array items to parameters by position.
			Dim results() As Object = Me.Invoke("doGoogleSearch", New Object() {key, q, start, maxResults, filter, restrict, safeSearch, lr, ie, oe})
			Return CType(results(0),GoogleSearchResult)
		End Function

		''' <remarks/>
		Public Function BegindoGoogleSearch(ByVal key As String, ByVal q As String, ByVal start As Integer, ByVal maxResults As Integer, ByVal filter As Boolean, ByVal restrict As String, ByVal safeSearch As Boolean, ByVal lr As String, ByVal ie As String, ByVal oe As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
			' The array here must match the synchronous call exactly; callback and asyncState are
			' passed through to BeginInvoke.
			Return Me.BeginInvoke("doGoogleSearch", New Object() {key, q, start, maxResults, filter, restrict, safeSearch, lr, ie, oe}, callback, asyncState)
		End Function

		''' <remarks/>
		Public Function EnddoGoogleSearch(ByVal asyncResult As System.IAsyncResult) As GoogleSearchResult
			' Call this only with the IAsyncResult from BegindoGoogleSearch; the reply is cast to
			' GoogleSearchResult just as in the synchronous form.
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0),GoogleSearchResult)
		End Function
	End Class

	''' <remarks/>
	<System.Xml.Serialization.SoapTypeAttribute("GoogleSearchResult", "urn:GoogleSearch")>  _
	Public Class GoogleSearchResult
		''' <summary>
		''' The XML serializer maps these public fields by name to elements of the SOAP type, so
		''' renaming one breaks deserialization.
		''' </summary>
		Public documentFiltering As Boolean
		Public searchComments As String
		Public estimatedTotalResultsCount As Integer
		Public estimateIsExact As Boolean
		''' <summary>
		''' The SoapInclude on the service class registers ResultElement so that this array can be
		''' deserialized.
		''' </summary>
		Public resultElements() As ResultElement
		Public searchQuery As String
		Public startIndex As Integer
		Public endIndex As Integer
		Public searchTips As String
		Public directoryCategories() As DirectoryCategory
		Public searchTime As Double
	End Class

	''' <remarks/>
	<System.Xml.Serialization.SoapTypeAttribute("ResultElement", "urn:GoogleSearch")>  _
	Public Class ResultElement
		Public summary As String
		Public URL As String
		''' <summary>
		''' The title and snippet can carry &lt;b&gt; markup, but GetDataView strips those tags from
		''' the title only.
		''' </summary>
		Public snippet As String
		Public title As String
		Public cachedSize As String
		Public relatedInformationPresent As Boolean
		Public hostName As String
		Public directoryCategory As DirectoryCategory
		Public directoryTitle As String
	End Class

	''' <remarks/>
	<System.Xml.Serialization.SoapTypeAttribute("DirectoryCategory", "urn:GoogleSearch")>  _
	Public Class DirectoryCategory
		''' <summary>
		''' Both fields are decoded but never read by GetDataView.
		''' </summary>
		Public fullViewableName As String
		Public specialEncoding As String
	End Class

End Namespace
