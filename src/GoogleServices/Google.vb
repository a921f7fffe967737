Imports Microsoft.VisualBasic
Imports System
Imports System.Data

Namespace GoogleServices
	Public Class Google

		''' <summary>
		''' Parameters that are left out take the defaults shown, so Google4's eight-argument call
		''' uses "" for both encodings. A Nothing query returns Nothing without any service call.
		''' </summary>
		Public Shared Function GoogleSearch(ByVal query As String, Optional ByVal key As String = "YOUR_GOOGLE_API_KEY" , Optional ByVal start As Integer = 0, Optional ByVal maxResults As Integer = 10, Optional ByVal filter As Boolean = True, Optional ByVal restrict As String = "" , Optional ByVal safeSearch As Boolean = False, Optional ByVal languageRestrict As String = "lang_ja" , Optional ByVal inputEncoding As String = "" , Optional ByVal outputEncoding As String = "") As DataView
			If Not query Is Nothing Then
				'
				' Create the Google Web Service Proxy object
				'
                Dim service As New GoogleApi.GoogleSearchService
				Dim results As GoogleApi.GoogleSearchResult = Nothing
				'
				' Link to Google and return the search results
				'
				Try
					' If the call throws, results stays Nothing and GetDataView returns a view
					' with columns but no rows.
					results = service.doGoogleSearch(key, query, start, maxResults, filter, restrict, safeSearch, languageRestrict, inputEncoding, outputEncoding)
				Catch ex As Exception
				End Try
				' A seed of start + 1 makes AutoID number rows from 1. For example, start 0 gives
				' 1 to 10, and start 10 gives 11 to 20.
				Return GetDataView(start + 1, results)
			End If
			Return Nothing
		End Function

		Public Shared Function GetDataView(ByVal seed As Integer, ByVal results As GoogleApi.GoogleSearchResult) As DataView
			Dim dt As DataTable = CreateDataTable(seed)
			Dim dr As DataRow
			If Not results Is Nothing Then
				Dim ndx As Integer
				' An empty array has upper bound -1, so the loop adds no rows. Each row repeats
				' the query-level fields alongside its own result.
				For ndx = 0 To results.resultElements.GetUpperBound(0) Step 1
					dr = dt.NewRow
					' A zero count, index or time, or a Nothing string, is treated as absent, so
					' the column stays DBNull.
					If results.estimatedTotalResultsCount <> 0 Then
						dr("EstimatedTotalResultsCount") = results.estimatedTotalResultsCount
					End If
					If results.startIndex <> 0 Then
						dr("StartIndex") = results.startIndex
					End If
					If results.endIndex <> 0 Then
						dr("EndIndex") = results.endIndex
					End If
					If Not results.searchQuery Is Nothing Then
						dr("SearchQuery") = results.searchQuery
					End If
					If results.searchTime <> 0 Then
						dr("SearchTime") = results.searchTime.ToString()
					End If
					With results.resultElements(ndx)
						If Not .title Is Nothing Then
							Dim title As String = .title
							' Only bold tags are removed from the title. The snippet keeps its
							' markup.
							title = title.Replace("<b>", "")
							title = title.Replace("</b>", "")
							dr("Title") = title
						End If
						If Not .URL Is Nothing Then
							dr("URL") = .URL
						End If
						If Not .snippet Is Nothing Then
							dr("Snippet") = .snippet
						End If
					End With
					dt.Rows.Add(dr)
				Next
			End If
			Return New DataView(dt)
		End Function
		''' <summary>
		''' Google4 reads the URL and Snippet columns by these names, so they must not change.
		''' </summary>
		Public Shared Function CreateDataTable(ByVal seed As Integer) As DataTable
			'
			' Create a table to hold search results
			'
			Dim dt As DataTable = New DataTable
			Dim dc As DataColumn
			With dt.Columns
				dc = New DataColumn("AutoID", GetType(System.Int32))
				' AutoID is filled in when NewRow runs, counting up by one from seed.
				dc.AutoIncrement = True
				dc.AutoIncrementSeed = seed
				dc.AutoIncrementStep = 1
				.Add(dc)
				.Add(New DataColumn("EstimatedTotalResultsCount", GetType(System.Int32)))
				.Add(New DataColumn("StartIndex", GetType(System.Int32)))
				.Add(New DataColumn("EndIndex", GetType(System.Int32)))
				.Add(New DataColumn("SearchQuery", GetType(System.String)))
				.Add(New DataColumn("SearchTime", GetType(String)))
				.Add(New DataColumn("Title", GetType(System.String)))
				.Add(New DataColumn("URL", GetType(System.String)))
				.Add(New DataColumn("Snippet", GetType(System.String)))
			End With
			Return dt
		End Function

	End Class

End Namespace
