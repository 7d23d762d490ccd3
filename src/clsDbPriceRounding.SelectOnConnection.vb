' Reads rows of the PriceRounding table through a caller-supplied SqlConnection into typed row,
' table or data set objects. Each Get method builds the same nine-column SELECT and may add a
' WHERE clause, either from the caller's SqlParameters or from an ID. It may also add an ORDER BY
' that SafeOrderBy checks first. It then fills the result through a SqlDataAdapter with a
' 15-second command timeout. The parameter-driven overloads take each column name from a parameter
' name with its '@' stripped, so every parameter must be named after a column. The Like variants
' compare string values with LIKE instead of =.
#Region "Imports"

Imports System
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic

#End Region

Partial Friend NotInheritable Class clsDbPriceRounding

#Region "Methods - Public - Select"

	''' <summary>
	''' Returns the first row of the unfiltered table, or Nothing when the table is empty. With no
	''' ORDER BY, which row comes first is whatever order the server returns.
	''' </summary>
	Friend Shared Function GetDataRow( _
		ByVal scConnection As SqlConnection _
	) As clsDrPriceRounding

		Dim drReturn As clsDrPriceRounding = Nothing
		Dim strSql As String

		Try

			strSql = _
				"SELECT" & _
				" [ID]," & _
				" [HQID]," & _
				" [PriceFrom]," & _
				" [PriceTo]," & _
				" [UseMultipleOfRule]," & _
				" [MultipleOf]," & _
				" [UseEndsInRule]," & _
				" [EndsIn]," & _
				" [DBTimeStamp]" & _
				" FROM [PriceRounding]"

			Using cmdSelect As New SqlCommand(strSql, scConnection)

				' Each query in this class uses the same 15-second limit; a slower query fails and
				' is reported through the wrapping ApplicationException below.
				cmdSelect.CommandTimeout = 15

				Using daSelect As New SqlDataAdapter(cmdSelect)

					Using dtPriceRounding As New clsDtPriceRounding

						' SqlDataAdapter.Fill opens the connection if it is closed and closes it
						' again afterwards; an already open connection is left open, so the caller
						' keeps control of its lifetime.
						daSelect.Fill(dtPriceRounding)

						' The Rows.Count guard keeps an empty result at Nothing rather than
						' indexing a row that does not exist.
						If (dtPriceRounding.Rows.Count > 0) Then

							drReturn = dtPriceRounding.Rows(0)

						End If

					End Using

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException

			' Rethrown on its own so a thread abort keeps its type instead of being wrapped like
			' other failures.
			Throw

		Catch ex As Exception

			' Any other failure, including the '@' name check, is wrapped with the table name in
			' the message and the original kept as InnerException.
			Throw New System.ApplicationException( _
				"clsDbPriceRounding.GetDataRow: Error retrieving data from table ""PriceRounding"": " & ex.Message _
				, ex _
			)

		End Try

		Return (drReturn)

	End Function

	Friend Shared Function GetDataRow( _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDrPriceRounding

		Dim drReturn As clsDrPriceRounding = Nothing
		Dim lstWhere As List(Of String)
		Dim strSql As String

		Try

			lstWhere = New List(Of String)
			strSql = _
				"SELECT" & _
				" [ID]," & _
				" [HQID]," & _
				" [PriceFrom]," & _
				" [PriceTo]," & _
				" [UseMultipleOfRule]," & _
				" [MultipleOf]," & _
				" [UseEndsInRule]," & _
				" [EndsIn]," & _
				" [DBTimeStamp]" & _
				" FROM [PriceRounding]"

			For Each spParam As SqlParameter In aspParams
				' The '@' prefix is required because the same name serves both as the placeholder
				' in the SQL text and, once stripped, as the column name.
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Trim("@"c) removes '@' from both ends of the name, so "@MultipleOf" becomes the
				' column [MultipleOf] compared against the placeholder @MultipleOf.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Joining with AND means a row must satisfy every parameter at once; there is no way
			' to ask for either of two values here.
			If (lstWhere.Count > 0) Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmdSelect As New SqlCommand(strSql, scConnection)

				cmdSelect.CommandTimeout = 15
				' The parameters are attached only after the SQL text is complete, and their names
				' must match the placeholders written into it above.
				cmdSelect.Parameters.AddRange(aspParams)

				Using daSelect As New SqlDataAdapter(cmdSelect)

					Using dtPriceRounding As New clsDtPriceRounding

						daSelect.Fill(dtPriceRounding)

						If (dtPriceRounding.Rows.Count > 0) Then

							drReturn = dtPriceRounding.Rows(0)

						End If

					End Using

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New System.ApplicationException( _
				"clsDbPriceRounding.GetDataRow: Error retrieving data from table ""PriceRounding"": " & ex.Message _
				, ex _
			)

		End Try

		Return (drReturn)

	End Function

	Friend Shared Function GetDataRowLike( _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDrPriceRounding

		Dim drReturn As clsDrPriceRounding = Nothing
		Dim lstWhere As List(Of String)
		Dim strSql As String

		Try

			lstWhere = New List(Of String)
			strSql = _
				"SELECT" & _
				" [ID]," & _
				" [HQID]," & _
				" [PriceFrom]," & _
				" [PriceTo]," & _
				" [UseMultipleOfRule]," & _
				" [MultipleOf]," & _
				" [UseEndsInRule]," & _
				" [EndsIn]," & _
				" [DBTimeStamp]" & _
				" FROM [PriceRounding]"

			For Each spParam As SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Only a value whose runtime type is String takes LIKE. Numbers, DBNull and a
				' Value of Nothing all fall through to =.
				If (TypeOf (spParam.Value) Is String) Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If (lstWhere.Count > 0) Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmdSelect As New SqlCommand(strSql, scConnection)

				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)

				Using daSelect As New SqlDataAdapter(cmdSelect)

					Using dtPriceRounding As New clsDtPriceRounding

						daSelect.Fill(dtPriceRounding)

						If (dtPriceRounding.Rows.Count > 0) Then

							drReturn = dtPriceRounding.Rows(0)

						End If

					End Using

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New System.ApplicationException( _
				"clsDbPriceRounding.GetDataRow: Error retrieving data from table ""PriceRounding"": " & ex.Message _
				, ex _
			)

		End Try

		Return (drReturn)

	End Function

	''' <summary>
	''' Looks up rows whose [ID] equals intID and returns the first one, or Nothing when none match.
	''' </summary>
	Friend Shared Function GetDataRow( _
		ByVal scConnection As SqlConnection, _
		ByVal intID As Integer _
	) As clsDrPriceRounding

		Dim drReturn As clsDrPriceRounding = Nothing
		Dim strSql As String

		Try

			strSql = _
				"SELECT" & _
				" [ID]," & _
				" [HQID]," & _
				" [PriceFrom]," & _
				" [PriceTo]," & _
				" [UseMultipleOfRule]," & _
				" [MultipleOf]," & _
				" [UseEndsInRule]," & _
				" [EndsIn]," & _
				" [DBTimeStamp]" & _
				" FROM [PriceRounding]" & _
				" WHERE [ID] = @ID"

			Using cmdSelect As New SqlCommand(strSql, scConnection)

				cmdSelect.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
				' int parameter.
				cmdSelect.Parameters.AddWithValue("@ID", intID)

				Using daSelect As New SqlDataAdapter(cmdSelect)

					Using dtPriceRounding As New clsDtPriceRounding

						daSelect.Fill(dtPriceRounding)

						If (dtPriceRounding.Rows.Count > 0) Then

							drReturn = dtPriceRounding.Rows(0)

						End If

					End Using

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New System.ApplicationException( _
				"clsDbPriceRounding.GetDataRow: Error retrieving data from table ""PriceRounding"": " & ex.Message _
				, ex _
			)

		End Try

		Return (drReturn)

	End Function

	''' <summary>
	''' Returns every row of the table. Unlike GetDataRow, the table is created outside any Using
	''' block, so the caller receives it undisposed and owns it.
	''' </summary>
	Friend Shared Function GetDataTable( _
		ByVal scConnection As SqlConnection _
	) As clsDtPriceRounding

		Dim dtReturn As clsDtPriceRounding
		Dim strSql As String

		Try

			strSql = _
				"SELECT" & _
				" [ID]," & _
				" [HQID]," & _
				" [PriceFrom]," & _
				" [PriceTo]," & _
				" [UseMultipleOfRule]," & _
				" [MultipleOf]," & _
				" [UseEndsInRule]," & _
				" [EndsIn]," & _
				" [DBTimeStamp]" & _
				" FROM [PriceRounding]"

			Using cmdSelect As New SqlCommand(strSql, scConnection)

				cmdSelect.CommandTimeout = 15

				Using daSelect As New SqlDataAdapter(cmdSelect)

					' The table is created only after the command and adapter exist. If an earlier
					' step throws, no table is left half-built for the caller.
					dtReturn = New clsDtPriceRounding
					daSelect.Fill(dtReturn)

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New System.ApplicationException( _
				"clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & ex.Message _
				, ex _
			)

		End Try

		Return (dtReturn)

	End Function

	''' <summary>
	''' Returns every row sorted by strOrderBy, a comma-separated list such as "PriceFrom DESC,
	''' [ID]". The list must pass SafeOrderBy, and a rejected list reaches the caller wrapped in the
	''' ApplicationException below.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection _
	) As clsDtPriceRounding

		Dim dtReturn As clsDtPriceRounding
		Dim strSql As String

		Try

			strSql = _
				"SELECT" & _
				" [ID]," & _
				" [HQID]," & _
				" [PriceFrom]," & _
				" [PriceTo]," & _
				" [UseMultipleOfRule]," & _
				" [MultipleOf]," & _
				" [UseEndsInRule]," & _
				" [EndsIn]," & _
				" [DBTimeStamp]" & _
				" FROM [PriceRounding]" & _
				" ORDER BY " & SafeOrderBy(strOrderBy)

			Using cmdSelect As New SqlCommand(strSql, scConnection)

				cmdSelect.CommandTimeout = 15

				Using daSelect As New SqlDataAdapter(cmdSelect)

					dtReturn = New clsDtPriceRounding
					daSelect.Fill(dtReturn)

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New System.ApplicationException( _
				"clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & ex.Message _
				, ex _
			)

		End Try

		Return (dtReturn)

	End Function

	''' <summary>
	''' Returns all rows that match every parameter by equality. With no parameters it returns the
	''' whole table.
	''' </summary>
	Friend Shared Function GetDataTable( _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDtPriceRounding

		Dim dtReturn As clsDtPriceRounding
		Dim lstWhere As List(Of String)
		Dim strSql As String

		Try

			lstWhere = New List(Of String)
			strSql = _
				"SELECT" & _
				" [ID]," & _
				" [HQID]," & _
				" [PriceFrom]," & _
				" [PriceTo]," & _
				" [UseMultipleOfRule]," & _
				" [MultipleOf]," & _
				" [UseEndsInRule]," & _
				" [EndsIn]," & _
				" [DBTimeStamp]" & _
				" FROM [PriceRounding]"

			For Each spParam As SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If (lstWhere.Count > 0) Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmdSelect As New SqlCommand(strSql, scConnection)

				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)

				Using daSelect As New SqlDataAdapter(cmdSelect)

					dtReturn = New clsDtPriceRounding
					daSelect.Fill(dtReturn)

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New System.ApplicationException( _
				"clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & ex.Message _
				, ex _
			)

		End Try

		Return (dtReturn)

	End Function

	''' <summary>
	''' Combines the equality filter with a checked sort. The ORDER BY is appended only after the
	''' WHERE clause, because SQL requires that order.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDtPriceRounding

		Dim dtReturn As clsDtPriceRounding
		Dim lstWhere As List(Of String)
		Dim strSql As String

		Try

			lstWhere = New List(Of String)
			strSql = _
				"SELECT" & _
				" [ID]," & _
				" [HQID]," & _
				" [PriceFrom]," & _
				" [PriceTo]," & _
				" [UseMultipleOfRule]," & _
				" [MultipleOf]," & _
				" [UseEndsInRule]," & _
				" [EndsIn]," & _
				" [DBTimeStamp]" & _
				" FROM [PriceRounding]"

			For Each spParam As SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If (lstWhere.Count > 0) Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' The sort text is checked here even when no parameters were given, so a bad sort
			' fails before the command is built.
			strSql &= " ORDER BY " & SafeOrderBy(strOrderBy)

			Using cmdSelect As New SqlCommand(strSql, scConnection)

				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)

				Using daSelect As New SqlDataAdapter(cmdSelect)

					dtReturn = New clsDtPriceRounding
					daSelect.Fill(dtReturn)

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New System.ApplicationException( _
				"clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & ex.Message _
				, ex _
			)

		End Try

		Return (dtReturn)

	End Function

	''' <summary>
	''' Table-returning form of GetDataRowLike: string parameters use LIKE, others use =, and all
	''' clauses are joined with AND.
	''' </summary>
	Friend Shared Function GetDataTableLike( _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDtPriceRounding

		Dim dtReturn As clsDtPriceRounding
		Dim lstWhere As List(Of String)
		Dim strSql As String

		Try

			lstWhere = New List(Of String)
			strSql = _
				"SELECT" & _
				" [ID]," & _
				" [HQID]," & _
				" [PriceFrom]," & _
				" [PriceTo]," & _
				" [UseMultipleOfRule]," & _
				" [MultipleOf]," & _
				" [UseEndsInRule]," & _
				" [EndsIn]," & _
				" [DBTimeStamp]" & _
				" FROM [PriceRounding]"

			For Each spParam As SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' A string value with no wildcard, for example "0.99", still uses LIKE. It then
				' behaves like an exact match, apart from any characters LIKE itself treats
				' specially.
				If (TypeOf (spParam.Value) Is String) Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If (lstWhere.Count > 0) Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cmdSelect As New SqlCommand(strSql, scConnection)

				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)

				Using daSelect As New SqlDataAdapter(cmdSelect)

					dtReturn = New clsDtPriceRounding
					daSelect.Fill(dtReturn)

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New System.ApplicationException( _
				"clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & ex.Message _
				, ex _
			)

		End Try

		Return (dtReturn)

	End Function

	Friend Shared Function GetDataTableLikeSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDtPriceRounding

		Dim dtReturn As clsDtPriceRounding
		Dim lstWhere As List(Of String)
		Dim strSql As String

		Try

			lstWhere = New List(Of String)
			strSql = _
				"SELECT" & _
				" [ID]," & _
				" [HQID]," & _
				" [PriceFrom]," & _
				" [PriceTo]," & _
				" [UseMultipleOfRule]," & _
				" [MultipleOf]," & _
				" [UseEndsInRule]," & _
				" [EndsIn]," & _
				" [DBTimeStamp]" & _
				" FROM [PriceRounding]"

			For Each spParam As SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If (TypeOf (spParam.Value) Is String) Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If (lstWhere.Count > 0) Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			strSql &= " ORDER BY " & SafeOrderBy(strOrderBy)

			Using cmdSelect As New SqlCommand(strSql, scConnection)

				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddRange(aspParams)

				Using daSelect As New SqlDataAdapter(cmdSelect)

					dtReturn = New clsDtPriceRounding
					daSelect.Fill(dtReturn)

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New System.ApplicationException( _
				"clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & ex.Message _
				, ex _
			)

		End Try

		Return (dtReturn)

	End Function

	''' <summary>
	''' Returns a table holding the rows whose [ID] equals intID. It is empty rather than Nothing
	''' when none match.
	''' </summary>
	Friend Shared Function GetDataTable( _
		ByVal scConnection As SqlConnection, _
		ByVal intID As Integer _
	) As clsDtPriceRounding

		Dim dtReturn As clsDtPriceRounding
		Dim strSql As String

		Try

			strSql = _
				"SELECT" & _
				" [ID]," & _
				" [HQID]," & _
				" [PriceFrom]," & _
				" [PriceTo]," & _
				" [UseMultipleOfRule]," & _
				" [MultipleOf]," & _
				" [UseEndsInRule]," & _
				" [EndsIn]," & _
				" [DBTimeStamp]" & _
				" FROM [PriceRounding]" & _
				" WHERE [ID] = @ID"

			Using cmdSelect As New SqlCommand(strSql, scConnection)

				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@ID", intID)

				Using daSelect As New SqlDataAdapter(cmdSelect)

					dtReturn = New clsDtPriceRounding
					daSelect.Fill(dtReturn)

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New System.ApplicationException( _
				"clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & ex.Message _
				, ex _
			)

		End Try

		Return (dtReturn)

	End Function

	''' <summary>
	''' ID lookup with a sort; the ORDER BY only changes the order among the rows that share the
	''' requested ID.
	''' </summary>
	Friend Shared Function GetDataTableSort( _
		ByVal strOrderBy As String, _
		ByVal scConnection As SqlConnection, _
		ByVal intID As Integer _
	) As clsDtPriceRounding

		Dim dtReturn As clsDtPriceRounding
		Dim strSql As String

		Try

			strSql = _
				"SELECT" & _
				" [ID]," & _
				" [HQID]," & _
				" [PriceFrom]," & _
				" [PriceTo]," & _
				" [UseMultipleOfRule]," & _
				" [MultipleOf]," & _
				" [UseEndsInRule]," & _
				" [EndsIn]," & _
				" [DBTimeStamp]" & _
				" FROM [PriceRounding]" & _
				" WHERE [ID] = @ID" & _
				" ORDER BY " & SafeOrderBy(strOrderBy)

			Using cmdSelect As New SqlCommand(strSql, scConnection)

				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@ID", intID)

				Using daSelect As New SqlDataAdapter(cmdSelect)

					dtReturn = New clsDtPriceRounding
					daSelect.Fill(dtReturn)

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New System.ApplicationException( _
				"clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & ex.Message _
				, ex _
			)

		End Try

		Return (dtReturn)

	End Function

	''' <summary>
	''' Fills a typed data set instead of a table, and returns it undisposed for the caller to own.
	''' </summary>
	Friend Shared Function GetDataSet( _
		ByVal scConnection As SqlConnection _
	) As clsDsPriceRounding

		Dim dsReturn As clsDsPriceRounding
		Dim strSql As String

		Try

			strSql = _
				"SELECT" & _
				" [ID]," & _
				" [HQID]," & _
				" [PriceFrom]," & _
				" [PriceTo]," & _
				" [UseMultipleOfRule]," & _
				" [MultipleOf]," & _
				" [UseEndsInRule]," & _
				" [EndsIn]," & _
				" [DBTimeStamp]" & _
				" FROM [PriceRounding]"

			Using cmdSelect As New SqlCommand(strSql, scConnection)

				cmdSelect.CommandTimeout = 15

				Using daSelect As New SqlDataAdapter(cmdSelect)

					dsReturn = New clsDsPriceRounding
					' Passing "PriceRounding" makes Fill put the rows into the data set's table of
					' that name, creating the table if the set has none.
					daSelect.Fill(dsReturn, "PriceRounding")

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException

			Throw

		Catch ex As Exception

			Throw New System.ApplicationException( _
				"clsDbPriceRounding.GetDataSet: Error retrieving data from table ""PriceRounding"": " & ex.Message _
				, ex _
			)

		End Try

		Return (dsReturn)

	End Function

#End Region

#Region "Methods - Private"

	''' <summary>
	''' Checks that every comma-separated part of strOrderBy is one of the nine selected column
	''' names. Each name may be in brackets, may carry ASC or DESC, and may have surrounding spaces,
	''' and case is ignored. The string is returned unchanged so callers can append it directly.
	''' Example: "PriceTo desc, [HQID]" splits into "PriceTo desc" and " [HQID]", both match, and
	''' the whole text is returned.
	''' </summary>
	Private Shared Function SafeOrderBy( _
		ByVal strOrderBy As String _
	) As String

		' A Nothing argument becomes "", which splits into a single empty part that fails the
		' pattern. An empty sort is therefore rejected rather than producing "ORDER BY " with
		' nothing after it.
		For Each strPart As String In If(strOrderBy, "").Split(","c)
			' The anchors ^ and $ make the whole part match. Any extra text, such as a second word
			' or a semicolon, fails the test and the method throws before any SQL is sent.
			If (Not Regex.IsMatch(strPart, "^\s*\[?(ID|HQID|PriceFrom|PriceTo|UseMultipleOfRule|MultipleOf|UseEndsInRule|EndsIn|DBTimeStamp)\]?(\s+(ASC|DESC))?\s*$", RegexOptions.IgnoreCase)) Then
				Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
			End If
		Next

		' Returning the caller's text, not a rebuilt one, keeps the original spelling, brackets
		' and spacing in the SQL.
		Return (strOrderBy)

	End Function

#End Region

End Class
