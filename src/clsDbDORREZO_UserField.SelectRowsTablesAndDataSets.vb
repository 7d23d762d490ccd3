' Reads rows of the DORREZO_UserField table into typed row, table and data-set objects. Each
' public method builds a SELECT over the same eight columns. It may then add a WHERE clause,
' either from an integer Number or from caller-supplied SqlParameters whose names also serve as
' column names. Sort variants then append an ORDER BY that SafeOrderBy has checked. Each call
' opens its own connection from modDeclarations.Settings.RmsConnectionString, fills through a
' SqlDataAdapter and returns, so no state is shared between calls. Any failure inside a method's
' Try, except ThreadAbortException, reaches the caller as an ApplicationException that keeps the
' original as its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDORREZO_UserField

#Region " Methods - Public - Get - Single Row "

	' Methods that return a single DB row

	Friend Shared Function GetDataRow(ByVal intNumber As Integer) As clsDrDORREZO_UserField

		' Stays Nothing when no row has the given Number, so callers must test for Nothing; a
		' missing row is not reported as an exception.
		Dim drData As clsDrDORREZO_UserField = Nothing

		Try

			' The key goes in as the @Number parameter, not as text in the SQL, so the integer
			' reaches SQL Server as a typed value.
			Dim strSql As String = "SELECT" _
			 & " [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues]" _
			 & " FROM [DORREZO_UserField] WHERE [Number] = @Number"

			Using sqlConn As New SqlConnection( _
			 modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()
				Using oCmd As New SqlCommand(strSql, sqlConn)
					' After 15 seconds the command gives up and throws, and that error is wrapped
					' by the catch below like any other.
					oCmd.CommandTimeout = 15
					oCmd.Parameters.AddWithValue("@Number", intNumber)
					Using daData As New SqlDataAdapter(oCmd)
						Using dt As New clsDtDORREZO_UserField
							' Fill adds its rows through the typed table, which is what the cast
							' to clsDrDORREZO_UserField on the next lines relies on.
							daData.Fill(dt)
							' Only the first row is kept; if several rows shared a Number, which
							' one comes first is not fixed, since the query has no ORDER BY.
							If dt.Rows.Count > 0 Then
								drData = CType(CObj(dt.Rows(0)), clsDrDORREZO_UserField)
							End If
						End Using
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex1 As Threading.ThreadAbortException
			' Rethrown as it is, so a thread abort is not disguised as a data error by the general
			' catch that follows.
			Throw
		Catch ex As Exception
			' The message names the method and the table, and ex is passed as the inner exception
			' so the original SQL error and stack stay reachable.
			Throw New ApplicationException( _
			 "clsDbDORREZO_UserField.GetDataRow: Error retrieving data from table """ _
			 & "DORREZO_UserField" & """: " & ex.Message, ex)
		End Try

		Return drData
	End Function

#End Region

#Region " Methods - Public - Get - Single Table "

	' Methods that return a dataTable

	Friend Shared Function GetDataTable() As clsDtDORREZO_UserField

		' Returns every row of DORREZO_UserField, unfiltered and in no set order.
		Dim oDt As clsDtDORREZO_UserField

		Try

			Dim strSql As String = "SELECT" _
			 & " [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues]" _
			 & " FROM [DORREZO_UserField]"

			Using sqlConn As New SqlConnection( _
			 modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()
				Using oCmd As New SqlCommand(strSql, sqlConn)
					oCmd.CommandTimeout = 15
					Using daData As New SqlDataAdapter(oCmd)
						oDt = New clsDtDORREZO_UserField()
						' A query that matches nothing still leaves a table with zero rows, so
						' this method returns an empty table, never Nothing.
						daData.Fill(oDt)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_UserField.GetDataTable: Error retrieving data from table """ _
			 & "DORREZO_UserField" & """: " & ex.Message, ex)
		End Try

		Return oDt
	End Function

	''' <summary>
	''' The sort text is joined into the SQL, so it must pass SafeOrderBy first; because that check
	''' runs inside the Try, a bad sort reaches the caller as an ApplicationException wrapping the
	''' ArgumentException.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtDORREZO_UserField

		Dim oDt As clsDtDORREZO_UserField

		Try

			' For example, "Name DESC, [Number]" passes and yields "... ORDER BY Name DESC,
			' [Number]", while "Name; DELETE" or an empty string is rejected before any connection
			' opens.
			Dim strSql As String = "SELECT" _
			 & " [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues]" _
			 & " FROM [DORREZO_UserField] ORDER BY " & SafeOrderBy(strOrderBy)

			Using sqlConn As New SqlConnection( _
			 modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()
				Using oCmd As New SqlCommand(strSql, sqlConn)
					oCmd.CommandTimeout = 15
					Using daData As New SqlDataAdapter(oCmd)
						oDt = New clsDtDORREZO_UserField()
						daData.Fill(oDt)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_UserField.GetDataTable: Error retrieving data from table """ _
			 & "DORREZO_UserField" & """: " & ex.Message, ex)
		End Try

		Return oDt
	End Function

	Friend Shared Function GetDataTable( _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtDORREZO_UserField

		Dim oDt As clsDtDORREZO_UserField

		Try

			Dim bpList As New System.Collections.Generic.List(Of String)

			Dim strSql As String = "SELECT" _
			 & " [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues]" _
			 & " FROM [DORREZO_UserField]"
			For Each sp As SqlParameter In aspParams
				' Checked while the SQL is being built, before any connection opens; this error is
				' also wrapped by the outer catch, so the caller sees it as the inner exception.
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " _
					 & sp.ParameterName)
				End If
				' The parameter name without its "@" becomes the column name, so "@Name" yields
				' "[Name] = @Name". Trim drops "@" from both ends, and the remaining name must
				' match a column of DORREZO_UserField or the query fails.
				bpList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " _
				 & sp.ParameterName)
			Next
			' Called with no parameters, the method leaves out the WHERE clause and returns every
			' row, just as the parameterless overload does.
			If bpList.Count > 0 Then
				strSql &= " WHERE " _
				 & Join(bpList.ToArray, " AND ")
			End If

			Using sqlConn As New SqlConnection( _
			 modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()
				Using oCmd As New SqlCommand(strSql, sqlConn)
					oCmd.CommandTimeout = 15
					' The caller's own SqlParameter objects are attached here, and a SqlParameter
					' already held by one SqlParameterCollection is rejected by another. So the
					' same instances cannot be passed to a second call; build new ones each time.
					oCmd.Parameters.AddRange(aspParams)
					Using daData As New SqlDataAdapter(oCmd)
						oDt = New clsDtDORREZO_UserField()
						daData.Fill(oDt)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_UserField.GetDataTable: Error retrieving data from table """ _
			 & "DORREZO_UserField" & """: " & ex.Message, ex)
		End Try

		Return oDt

	End Function

	''' <summary>
	''' Combines the parameter filter with a sort. The sort text is checked only after the WHERE
	''' list is built, so a bad parameter name is reported ahead of a bad sort.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtDORREZO_UserField

		Dim oDt As clsDtDORREZO_UserField

		Try

			Dim bpList As New System.Collections.Generic.List(Of String)

			Dim strSql As String = "SELECT" _
			 & " [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues]" _
			 & " FROM [DORREZO_UserField]"
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " _
					 & sp.ParameterName)
				End If
				bpList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " _
				 & sp.ParameterName)
			Next
			If bpList.Count > 0 Then
				strSql &= " WHERE " _
				 & Join(bpList.ToArray, " AND ")
			End If
			' Appended after the WHERE clause, since SQL requires ORDER BY to come last; with no
			' parameters the query is just the full table, sorted.
			strSql &= " ORDER BY " & SafeOrderBy(strOrderBy)

			Using sqlConn As New SqlConnection( _
			 modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()
				Using oCmd As New SqlCommand(strSql, sqlConn)
					oCmd.CommandTimeout = 15
					oCmd.Parameters.AddRange(aspParams)
					Using daData As New SqlDataAdapter(oCmd)
						oDt = New clsDtDORREZO_UserField()
						daData.Fill(oDt)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_UserField.GetDataTable: Error retrieving data from table """ _
			 & "DORREZO_UserField" & """: " & ex.Message, ex)
		End Try

		Return oDt

	End Function

	Friend Shared Overloads Function GetDataTableLike( _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtDORREZO_UserField

		Dim oDt As clsDtDORREZO_UserField

		Try

			Dim bpList As New System.Collections.Generic.List(Of String)

			Dim strSql As String = "SELECT" _
			 & " [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues]" _
			 & " FROM [DORREZO_UserField]"
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " _
					 & sp.ParameterName)
				End If
				' The test looks at the parameter's Value at call time, so a parameter whose value
				' is Nothing, a number or DBNull gets "=" and not LIKE.
				If TypeOf sp.Value Is String Then
					' Without wildcards in the value, LIKE matches much as equality would, though
					' characters such as "_", "%" and "[" in the value still act as patterns.
					bpList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " _
					 & sp.ParameterName)
				Else
					bpList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " _
					 & sp.ParameterName)
				End If
			Next
			If bpList.Count > 0 Then
				strSql &= " WHERE " _
				 & Join(bpList.ToArray, " AND ")
			End If

			Using sqlConn As New SqlConnection( _
			 modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()
				Using oCmd As New SqlCommand(strSql, sqlConn)
					oCmd.CommandTimeout = 15
					oCmd.Parameters.AddRange(aspParams)
					Using daData As New SqlDataAdapter(oCmd)
						oDt = New clsDtDORREZO_UserField()
						daData.Fill(oDt)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_UserField.GetDataTable: Error retrieving data from table """ _
			 & "DORREZO_UserField" & """: " & ex.Message, ex)
		End Try

		Return oDt
	End Function

	''' <summary>
	''' The LIKE filter of GetDataTableLike, followed by the checked ORDER BY, in that order.
	''' </summary>
	Friend Shared Overloads Function GetDataTableLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDtDORREZO_UserField

		Dim oDt As clsDtDORREZO_UserField

		Try

			Dim bpList As New System.Collections.Generic.List(Of String)

			Dim strSql As String = "SELECT" _
			 & " [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues]" _
			 & " FROM [DORREZO_UserField]"
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " _
					 & sp.ParameterName)
				End If
				If TypeOf sp.Value Is String Then
					bpList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " _
					 & sp.ParameterName)
				Else
					bpList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " _
					 & sp.ParameterName)
				End If
			Next
			If bpList.Count > 0 Then
				strSql &= " WHERE " _
				 & Join(bpList.ToArray, " AND ")
			End If
			' Added after the optional WHERE clause, so the clause order stays valid whether or
			' not any parameters were given.
			strSql &= " ORDER BY " & SafeOrderBy(strOrderBy)

			Using sqlConn As New SqlConnection( _
			 modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()
				Using oCmd As New SqlCommand(strSql, sqlConn)
					oCmd.CommandTimeout = 15
					oCmd.Parameters.AddRange(aspParams)
					Using daData As New SqlDataAdapter(oCmd)
						oDt = New clsDtDORREZO_UserField()
						daData.Fill(oDt)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_UserField.GetDataTable: Error retrieving data from table """ _
			 & "DORREZO_UserField" & """: " & ex.Message, ex)
		End Try

		Return oDt
	End Function

	''' <summary>
	''' Same query as GetDataRow, but the whole typed table comes back, and it is empty rather than
	''' Nothing when no row has the Number.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal intNumber As Integer) As clsDtDORREZO_UserField

		Dim oDt As clsDtDORREZO_UserField

		Try

			Dim strSql As String = "SELECT" _
			 & " [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues]" _
			 & " FROM [DORREZO_UserField] WHERE [Number] = @Number"

			Using sqlConn As New SqlConnection( _
			 modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()
				Using oCmd As New SqlCommand(strSql, sqlConn)
					oCmd.CommandTimeout = 15
					oCmd.Parameters.AddWithValue("@Number", intNumber)
					Using daData As New SqlDataAdapter(oCmd)
						oDt = New clsDtDORREZO_UserField()
						daData.Fill(oDt)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_UserField.GetDataTable: Error retrieving data from table """ _
			 & "DORREZO_UserField" & """: " & ex.Message, ex)
		End Try

		Return oDt
	End Function

	Friend Shared Function GetDataTableSort( _
	 ByVal strOrderBy As String, _
	 ByVal intNumber As Integer) As clsDtDORREZO_UserField

		Dim oDt As clsDtDORREZO_UserField

		Try

			' The Number filter comes first and the checked sort text after it; with one matching
			' row the sort has no visible effect, but it orders any rows that share a Number.
			Dim strSql As String = "SELECT" _
			 & " [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues]" _
			 & " FROM [DORREZO_UserField] WHERE [Number] = @Number" _
			 & " ORDER BY " & SafeOrderBy(strOrderBy)

			Using sqlConn As New SqlConnection( _
			 modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()
				Using oCmd As New SqlCommand(strSql, sqlConn)
					oCmd.CommandTimeout = 15
					oCmd.Parameters.AddWithValue("@Number", intNumber)
					Using daData As New SqlDataAdapter(oCmd)
						oDt = New clsDtDORREZO_UserField()
						daData.Fill(oDt)
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_UserField.GetDataTable: Error retrieving data from table """ _
			 & "DORREZO_UserField" & """: " & ex.Message, ex)
		End Try

		Return oDt
	End Function

#End Region

#Region " Methods - Public - Get - DataSet "

	''' <summary>
	''' Fills a typed data set with every row of DORREZO_UserField.
	''' </summary>
	Friend Shared Function GetDataSet() As clsDsDORREZO_UserField

		Dim oDs As clsDsDORREZO_UserField

		Try

			Dim strSql As String = "SELECT" _
			 & " [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues]" _
			 & " FROM [DORREZO_UserField]"

			Using sqlConn As New SqlConnection( _
			 modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()
				Using oCmd As New SqlCommand(strSql, sqlConn)
					oCmd.CommandTimeout = 15
					Using daData As New SqlDataAdapter(oCmd)
						oDs = New clsDsDORREZO_UserField()
						' The table name makes Fill load the typed set's DORREZO_UserField table;
						' without it, Fill would add a new table named "Table" and leave the typed
						' one empty.
						daData.Fill(oDs, "DORREZO_UserField")
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_UserField.GetDataSet: Error retrieving data from table """ _
			 & "DORREZO_UserField" & """: " & ex.Message, ex)
		End Try

		Return oDs
	End Function

	''' <summary>
	''' Same as GetDataSet with a checked sort, so the typed set's table receives the rows in the
	''' requested order.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsDORREZO_UserField

		Dim oDs As clsDsDORREZO_UserField

		Try

			Dim strSql As String = "SELECT" _
			 & " [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues]" _
			 & " FROM [DORREZO_UserField] ORDER BY " & SafeOrderBy(strOrderBy)

			Using sqlConn As New SqlConnection( _
			 modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()
				Using oCmd As New SqlCommand(strSql, sqlConn)
					oCmd.CommandTimeout = 15
					Using daData As New SqlDataAdapter(oCmd)
						oDs = New clsDsDORREZO_UserField()
						' Named for the same reason as in GetDataSet, so the rows land in the
						' typed table rather than in a new one.
						daData.Fill(oDs, "DORREZO_UserField")
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_UserField.GetDataSet: Error retrieving data from table """ _
			 & "DORREZO_UserField" & """: " & ex.Message, ex)
		End Try

		Return oDs
	End Function
	''' <summary>
	''' Builds the same ANDed equality filter as the GetDataTable parameter overload, but fills the
	''' typed data set's DORREZO_UserField table instead of returning a bare table.
	''' </summary>
	Friend Shared Function GetDataSet( _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_UserField

		Dim oDs As clsDsDORREZO_UserField

		Try

			Dim bpList As New System.Collections.Generic.List(Of String)

			Dim strSql As String = "SELECT" _
			 & " [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues]" _
			 & " FROM [DORREZO_UserField]"
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " _
					 & sp.ParameterName)
				End If
				bpList.Add("[" & sp.ParameterName.Trim("@"c) _
				 & "] = " & sp.ParameterName)
			Next
			If bpList.Count > 0 Then
				strSql &= " WHERE " _
				 & Join(bpList.ToArray(), " AND ")
			End If

			Using sqlConn As New SqlConnection( _
			 modDeclarations.Settings.RmsConnectionString)
				sqlConn.Open()
				Using oCmd As New SqlCommand(strSql, sqlConn)
					oCmd.CommandTimeout = 15
					oCmd.Parameters.AddRange(aspParams)
					Using daData As New SqlDataAdapter(oCmd)
						oDs = New clsDsDORREZO_UserField()
						' Rows go into the typed set's existing table, not into a new table that
						' Fill would otherwise add.
						daData.Fill(oDs, "DORREZO_UserField")
					End Using
				End Using
				sqlConn.Close()
			End Using

		Catch ex1 As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbDORREZO_UserField.GetDataSet: Error retrieving data from table """ _
			 & "DORREZO_UserField" & """: " & ex.Message, ex)
		End Try

		Return oDs
	End Function

#End Region

#Region " Methods - Private "

	' Accepts only column names with an optional ASC or DESC, separated by commas
	Private Shared Function SafeOrderBy(ByVal strOrderBy As String) As String
		' The Nothing test comes first so the regex is never handed a null input. The pattern
		' accepts one or more word-character names, each optionally bracketed and followed by ASC
		' or DESC in any case, with commas between them. So "[Name] asc, FType" passes, while
		' "Name," and "Name COLLATE x" fail.
		If strOrderBy Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, _
		 "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", _
		 System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
			Throw New ArgumentException("Invalid sort expression.", "strOrderBy")
		End If
		' Returned unchanged, surrounding spaces included, since the pattern allows whitespace at
		' both ends and around commas.
		Return strOrderBy
	End Function

#End Region

End Class
