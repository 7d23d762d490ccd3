' Reads rows of the ShippingService table from SQL Server into typed dataset objects. Every method
' starts from the same fixed column list. Some methods then add a WHERE clause, either built from
' the caller's SqlParameter names or fixed on ID, and some add an ORDER BY that is checked against
' a pattern first. Each method fills a fresh dataset or table and shares no state with the others,
' so the methods can be called in any order. Failures other than a thread abort are wrapped in an
' ApplicationException carrying the method name, and the original error is kept as InnerException.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbShippingService

	#Region "Select Methods"

	Friend Shared Function GetDataSet(ParamArray aspParams() As SqlParameter) As clsDsShippingService

		' Assigned only inside the Try. Every failure leaves through a Throw, so the Return below
		' only ever sees a dataset that was filled.
		Dim dsReturn As clsDsShippingService

		Try

			'*************************************************************************************************************************
			' Create a list of fields for WHERE clause
			'*************************************************************************************************************************
			Dim slstFields As New List(Of String)

			' The same explicit column list appears in every query in this file. A column added to
			' or removed from the table must be changed in each copy to keep the queries alike.
			Dim sstrSQL As String = _
				"SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], " & _
				"[Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], " & _
				"[Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], " & _
				"[Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] " & _
				"FROM [ShippingService]"

			'*************************************************************************************************************************
			' Loop through each parameter and add it to the WHERE clause and our field list
			'*************************************************************************************************************************
			For Each sprmThis As SqlParameter In aspParams
				' The name serves both as the column name and as the placeholder, so it needs the
				' '@' for SQL Server to read it as a parameter. A bad name fails here, before any
				' connection is opened.
				If Not sprmThis.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sprmThis.ParameterName)
				End If
				' Trim removes '@' from both ends of the name, so "@CarrierID" becomes
				' "[CarrierID] = @CarrierID". The value itself never enters the SQL text and
				' travels only as a parameter.
				slstFields.Add("[" & sprmThis.ParameterName.Trim("@"c) & "] = " & sprmThis.ParameterName)
			Next

			'*************************************************************************************************************************
			' Add the WHERE clause to the SQL statement if we need it
			'*************************************************************************************************************************
			If slstFields.Count > 0 Then
				' Joining with " AND " means every condition must hold. One parameter gives a
				' single condition with no AND.
				sstrSQL &= " WHERE " & Join(slstFields.ToArray, " AND ")
			End If

			' The connection string comes from the shared Settings. The Using block closes and
			' disposes the connection even when Open or Fill throws.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scmThis As New SqlCommand(sstrSQL, scConnection)

					' Fifteen seconds. A query that runs longer raises an error, which the catch
					' below wraps.
					scmThis.CommandTimeout = 15
					' The same SqlParameter objects whose names were written into the WHERE text
					' are attached here, so placeholders and values match one to one by name.
					scmThis.Parameters.AddRange(aspParams)

					Using sdaThis As New SqlDataAdapter(scmThis)

						' Created just before Fill, so a failure in Open or in building the
						' command leaves it unassigned; the method then throws instead of
						' returning.
						dsReturn = New clsDsShippingService
						' Fill creates or fills the table named "ShippingService" in the typed
						' dataset. When no rows match, that table is left empty rather than the
						' method returning Nothing.
						sdaThis.Fill(dsReturn, "ShippingService")

					End Using
				End Using

				' Closes before the Using disposes the connection; the Using alone would close it
				' as well.
				scConnection.Close()

			End Using

		Catch saExC As System.Threading.ThreadAbortException

			' Rethrown unchanged so a thread abort keeps its own type instead of being wrapped as
			' an ApplicationException like other errors.
			Throw

		Catch exError As Exception

			' Every other failure is wrapped with the table name and keeps the original as
			' InnerException. This covers a bad parameter name, an unknown column, a connection or
			' SQL error, and a timeout.
			Throw New ApplicationException("clsDbShippingService.GetDataSet: Error retrieving data from table ""ShippingService"": " & exError.Message, exError)

		End Try

		' Only reached when the Try finished without error.
		Return dsReturn

	End Function

	''' <summary>
	''' Uses the same parameter filtering as GetDataSet, then sorts by strOrderBy. Because
	''' strOrderBy is pasted into the SQL text rather than passed as a parameter, it is checked
	''' against a pattern before use.
	''' </summary>
	Friend Shared Function GetDataSetSort(strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDsShippingService

		Dim dsReturn As clsDsShippingService

		Try

			'*************************************************************************************************************************
			' Create a list of fields for WHERE clause
			'*************************************************************************************************************************
			Dim slstFields As New List(Of String)

			Dim sstrSQL As String = _
				"SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], " & _
				"[Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], " & _
				"[Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], " & _
				"[Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] " & _
				"FROM [ShippingService]"

			'*************************************************************************************************************************
			' Loop through each parameter and add it to the WHERE clause and our field list
			'*************************************************************************************************************************
			For Each sprmThis As SqlParameter In aspParams
				If Not sprmThis.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sprmThis.ParameterName)
				End If
				slstFields.Add("[" & sprmThis.ParameterName.Trim("@"c) & "] = " & sprmThis.ParameterName)
			Next

			'*************************************************************************************************************************
			' Add the WHERE clause to the SQL statement if we need it
			'*************************************************************************************************************************
			If slstFields.Count > 0 Then
				sstrSQL &= " WHERE " & Join(slstFields.ToArray, " AND ")
			End If

			' The pattern accepts one or more comma-separated column names. Each name is bare
			' (letters, digits, underscore) or in square brackets and may be followed by ASC or
			' DESC in any case. "[Name] desc, ID" passes. "" fails because at least one name is
			' needed, and "Name; DELETE" fails on the semicolon. A Nothing strOrderBy makes
			' Regex.IsMatch throw ArgumentNullException, which the catch wraps.
			If Not Regex.IsMatch(strOrderBy, "^\s*(\[\w+\]|\w+)(\s+(ASC|DESC))?(\s*,\s*(\[\w+\]|\w+)(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If

			' Appended after the WHERE clause, since SQL requires ORDER BY to follow it.
			sstrSQL &= " ORDER BY " & strOrderBy

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scmThis As New SqlCommand(sstrSQL, scConnection)

					scmThis.CommandTimeout = 15
					scmThis.Parameters.AddRange(aspParams)

					Using sdaThis As New SqlDataAdapter(scmThis)

						dsReturn = New clsDsShippingService
						sdaThis.Fill(dsReturn, "ShippingService")

					End Using
				End Using

				scConnection.Close()

			End Using

		Catch saExC As System.Threading.ThreadAbortException

			Throw

		Catch exError As Exception

			Throw New ApplicationException("clsDbShippingService.GetDataSet: Error retrieving data from table ""ShippingService"": " & exError.Message, exError)

		End Try

		Return dsReturn

	End Function

	Friend Shared Function GetDataSetLike(ParamArray aspParams() As SqlParameter) As clsDsShippingService

		Dim dsReturn As clsDsShippingService

		Try

			'*************************************************************************************************************************
			' Create a list of fields for WHERE clause
			'*************************************************************************************************************************
			Dim slstFields As New List(Of String)

			Dim sstrSQL As String = _
				"SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], " & _
				"[Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], " & _
				"[Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], " & _
				"[Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] " & _
				"FROM [ShippingService]"

			'*************************************************************************************************************************
			' Loop through each parameter and add it to the WHERE clause and our field list
			'*************************************************************************************************************************
			For Each sprmThis As SqlParameter In aspParams
				If Not sprmThis.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sprmThis.ParameterName)
				End If

				' The runtime type of Value decides the operator, and Integer, Boolean, Decimal
				' and other non-string values use '='. A Value of Nothing or DBNull.Value is not a
				' String either, so it also gets '='. Under SQL Server's default ANSI_NULLS
				' setting that condition matches no rows.
				If TypeOf sprmThis.Value Is String Then
					slstFields.Add("[" & sprmThis.ParameterName.Trim("@"c) & "] LIKE " & sprmThis.ParameterName)
				Else
					slstFields.Add("[" & sprmThis.ParameterName.Trim("@"c) & "] = " & sprmThis.ParameterName)
				End If
			Next

			'*************************************************************************************************************************
			' Add the WHERE clause to the SQL statement if we need it
			'*************************************************************************************************************************
			If slstFields.Count > 0 Then
				sstrSQL &= " WHERE " & Join(slstFields.ToArray, " AND ")
			End If

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scmThis As New SqlCommand(sstrSQL, scConnection)

					scmThis.CommandTimeout = 15
					scmThis.Parameters.AddRange(aspParams)

					Using sdaThis As New SqlDataAdapter(scmThis)

						dsReturn = New clsDsShippingService
						sdaThis.Fill(dsReturn, "ShippingService")

					End Using
				End Using

				scConnection.Close()

			End Using

		Catch saExC As System.Threading.ThreadAbortException

			Throw

		Catch exError As Exception

			Throw New ApplicationException("clsDbShippingService.GetDataSet: Error retrieving data from table ""ShippingService"": " & exError.Message, exError)

		End Try

		Return dsReturn

	End Function

	''' <summary>
	''' Combines the LIKE-or-equals conditions of GetDataSetLike with the ORDER BY check and the
	''' appending done in GetDataSetSort.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDsShippingService

		Dim dsReturn As clsDsShippingService

		Try

			'*************************************************************************************************************************
			' Create a list of fields for WHERE clause
			'*************************************************************************************************************************
			Dim slstFields As New List(Of String)

			Dim sstrSQL As String = _
				"SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], " & _
				"[Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], " & _
				"[Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], " & _
				"[Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] " & _
				"FROM [ShippingService]"

			'*************************************************************************************************************************
			' Loop through each parameter and add it to the WHERE clause and our field list
			'*************************************************************************************************************************
			For Each sprmThis As SqlParameter In aspParams
				If Not sprmThis.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sprmThis.ParameterName)
				End If

				' As in GetDataSetLike, only a String value switches the operator to LIKE.
				If TypeOf sprmThis.Value Is String Then
					slstFields.Add("[" & sprmThis.ParameterName.Trim("@"c) & "] LIKE " & sprmThis.ParameterName)
				Else
					slstFields.Add("[" & sprmThis.ParameterName.Trim("@"c) & "] = " & sprmThis.ParameterName)
				End If
			Next

			'*************************************************************************************************************************
			' Add the WHERE clause to the SQL statement if we need it
			'*************************************************************************************************************************
			If slstFields.Count > 0 Then
				sstrSQL &= " WHERE " & Join(slstFields.ToArray, " AND ")
			End If

			' Checked after the WHERE clause is built, so a bad parameter name is reported before
			' a bad ORDER BY.
			If Not Regex.IsMatch(strOrderBy, "^\s*(\[\w+\]|\w+)(\s+(ASC|DESC))?(\s*,\s*(\[\w+\]|\w+)(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If

			sstrSQL &= " ORDER BY " & strOrderBy

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scmThis As New SqlCommand(sstrSQL, scConnection)

					scmThis.CommandTimeout = 15
					scmThis.Parameters.AddRange(aspParams)

					Using sdaThis As New SqlDataAdapter(scmThis)

						dsReturn = New clsDsShippingService
						sdaThis.Fill(dsReturn, "ShippingService")

					End Using
				End Using

				scConnection.Close()

			End Using

		Catch saExC As System.Threading.ThreadAbortException

			Throw

		Catch exError As Exception

			Throw New ApplicationException("clsDbShippingService.GetDataSet: Error retrieving data from table ""ShippingService"": " & exError.Message, exError)

		End Try

		Return dsReturn

	End Function

	''' <summary>
	''' Fetches rows whose ID equals intID, using a fixed WHERE clause and one parameter. If no row
	''' has that ID, the ShippingService table comes back empty.
	''' </summary>
	Friend Shared Function GetDataSet(intID As Integer) As clsDsShippingService

		Dim dsReturn As clsDsShippingService

		Try

			Dim sstrSQL As String = _
				"SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], " & _
				"[Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], " & _
				"[Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], " & _
				"[Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] " & _
				"FROM [ShippingService] " & _
				"WHERE [ID] = @ID"

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scmThis As New SqlCommand(sstrSQL, scConnection)

					scmThis.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
					' as an int.
					scmThis.Parameters.AddWithValue("@ID", intID)

					Using sdaThis As New SqlDataAdapter(scmThis)

						dsReturn = New clsDsShippingService
						sdaThis.Fill(dsReturn, "ShippingService")

					End Using
				End Using

				scConnection.Close()

			End Using

		Catch saExC As System.Threading.ThreadAbortException

			Throw

		Catch exError As Exception

			Throw New ApplicationException("clsDbShippingService.GetDataSet: Error retrieving data from table ""ShippingService"": " & exError.Message, exError)

		End Try

		Return dsReturn

	End Function

	''' <summary>
	''' Returns the rows with the given ID, sorted by strOrderBy.
	''' </summary>
	Friend Shared Function GetDataSetSort(strOrderBy As String, intID As Integer) As clsDsShippingService

		Dim dsReturn As clsDsShippingService

		Try

			' Here the check runs before the SQL text is built, so an invalid ORDER BY never
			' reaches the concatenation below.
			If Not Regex.IsMatch(strOrderBy, "^\s*(\[\w+\]|\w+)(\s+(ASC|DESC))?(\s*,\s*(\[\w+\]|\w+)(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			End If

			Dim sstrSQL As String = _
				"SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], " & _
				"[Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], " & _
				"[Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], " & _
				"[Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] " & _
				"FROM [ShippingService] " & _
				"WHERE [ID] = @ID " & _
				"ORDER BY " & strOrderBy

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scmThis As New SqlCommand(sstrSQL, scConnection)

					scmThis.CommandTimeout = 15
					scmThis.Parameters.AddWithValue("@ID", intID)

					Using sdaThis As New SqlDataAdapter(scmThis)

						dsReturn = New clsDsShippingService
						sdaThis.Fill(dsReturn, "ShippingService")

					End Using
				End Using

				scConnection.Close()

			End Using

		Catch saExC As System.Threading.ThreadAbortException

			Throw

		Catch exError As Exception

			Throw New ApplicationException("clsDbShippingService.GetDataSet: Error retrieving data from table ""ShippingService"": " & exError.Message, exError)

		End Try

		Return dsReturn

	End Function

	''' <summary>
	''' Runs the same query as GetDataSet(intID) and also returns a whole typed dataset, not a
	''' single row. It differs only in the prefix of its error message.
	''' </summary>
	Friend Shared Function GetRecord(intID As Integer) As clsDsShippingService

		Dim dsReturn As clsDsShippingService

		Try

			Dim sstrSQL As String = _
				"SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], " & _
				"[Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], " & _
				"[Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], " & _
				"[Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] " & _
				"FROM [ShippingService] " & _
				"WHERE [ID] = @ID"

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scmThis As New SqlCommand(sstrSQL, scConnection)

					scmThis.CommandTimeout = 15
					scmThis.Parameters.AddWithValue("@ID", intID)

					Using sdaThis As New SqlDataAdapter(scmThis)

						dsReturn = New clsDsShippingService
						sdaThis.Fill(dsReturn, "ShippingService")

					End Using
				End Using

				scConnection.Close()

			End Using

		Catch saExC As System.Threading.ThreadAbortException

			Throw

		Catch exError As Exception

			' The prefix names GetRecord, so wrapped errors point to this method.
			Throw New ApplicationException("clsDbShippingService.GetRecord: Error retrieving data from table ""ShippingService"": " & exError.Message, exError)

		End Try

		Return dsReturn

	End Function

	''' <summary>
	''' Builds the same equality WHERE clause as GetDataSet with parameters. Nothing limits the row
	''' count, so the result may hold zero, one or many rows.
	''' </summary>
	Friend Shared Function GetRecord(ParamArray aspParams() As SqlParameter) As clsDsShippingService

		Dim dsReturn As clsDsShippingService

		Try

			'*************************************************************************************************************************
			' Create a list of fields for WHERE clause
			'*************************************************************************************************************************
			Dim slstFields As New List(Of String)

			Dim sstrSQL As String = _
				"SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], " & _
				"[Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], " & _
				"[Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], " & _
				"[Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] " & _
				"FROM [ShippingService]"

			'*************************************************************************************************************************
			' Loop through each parameter and add it to the WHERE clause and our field list
			'*************************************************************************************************************************
			For Each sprmThis As SqlParameter In aspParams
				If Not sprmThis.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sprmThis.ParameterName)
				End If
				slstFields.Add("[" & sprmThis.ParameterName.Trim("@"c) & "] = " & sprmThis.ParameterName)
			Next

			'*************************************************************************************************************************
			' Add the WHERE clause to the SQL statement if we need it
			'*************************************************************************************************************************
			If slstFields.Count > 0 Then
				sstrSQL &= " WHERE " & Join(slstFields.ToArray, " AND ")
			End If

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scmThis As New SqlCommand(sstrSQL, scConnection)

					scmThis.CommandTimeout = 15
					scmThis.Parameters.AddRange(aspParams)

					Using sdaThis As New SqlDataAdapter(scmThis)

						dsReturn = New clsDsShippingService
						sdaThis.Fill(dsReturn, "ShippingService")

					End Using
				End Using

				scConnection.Close()

			End Using

		Catch saExC As System.Threading.ThreadAbortException

			Throw

		Catch exError As Exception

			Throw New ApplicationException("clsDbShippingService.GetRecord: Error retrieving data from table ""ShippingService"": " & exError.Message, exError)

		End Try

		Return dsReturn

	End Function

	''' <summary>
	''' Uses the same query building as GetDataSetLike: strings are matched with LIKE and other
	''' values with '='.
	''' </summary>
	Friend Shared Function GetRecordLike(ParamArray aspParams() As SqlParameter) As clsDsShippingService

		Dim dsReturn As clsDsShippingService

		Try

			'*************************************************************************************************************************
			' Create a list of fields for WHERE clause
			'*************************************************************************************************************************
			Dim slstFields As New List(Of String)

			Dim sstrSQL As String = _
				"SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], " & _
				"[Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], " & _
				"[Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], " & _
				"[Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] " & _
				"FROM [ShippingService]"

			'*************************************************************************************************************************
			' Loop through each parameter and add it to the WHERE clause and our field list
			'*************************************************************************************************************************
			For Each sprmThis As SqlParameter In aspParams
				If Not sprmThis.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sprmThis.ParameterName)
				End If
				' The parameter value's runtime type decides between LIKE and '=', as in
				' GetDataSetLike.
				If TypeOf sprmThis.Value Is String Then
					slstFields.Add("[" & sprmThis.ParameterName.Trim("@"c) & "] LIKE " & sprmThis.ParameterName)
				Else
					slstFields.Add("[" & sprmThis.ParameterName.Trim("@"c) & "] = " & sprmThis.ParameterName)
				End If
			Next

			'*************************************************************************************************************************
			' Add the WHERE clause to the SQL statement if we need it
			'*************************************************************************************************************************
			If slstFields.Count > 0 Then
				sstrSQL &= " WHERE " & Join(slstFields.ToArray, " AND ")
			End If

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using scmThis As New SqlCommand(sstrSQL, scConnection)

					scmThis.CommandTimeout = 15
					scmThis.Parameters.AddRange(aspParams)

					Using sdaThis As New SqlDataAdapter(scmThis)

						dsReturn = New clsDsShippingService
						sdaThis.Fill(dsReturn, "ShippingService")

					End Using
				End Using

				scConnection.Close()

			End Using

		Catch saExC As System.Threading.ThreadAbortException

			Throw

		Catch exError As Exception

			Throw New ApplicationException("clsDbShippingService.GetRecord: Error retrieving data from table ""ShippingService"": " & exError.Message, exError)

		End Try

		Return dsReturn

	End Function

	''' <summary>
	''' Reads the whole ShippingService table over a connection the caller owns and returns only its
	''' first row, or Nothing when the table is empty. With no ORDER BY, the server decides which
	''' row comes first. The connection is not opened or closed here. SqlDataAdapter.Fill opens a
	''' closed connection and closes it again, and leaves an open one open, so the caller keeps
	''' control of its lifetime.
	''' </summary>
	Friend Shared Function GetDataRow(scConnection As SqlConnection) As clsDrShippingService

		' Starts as Nothing, so an empty table returns Nothing rather than raising an error.
		Dim drShippingService As clsDrShippingService = Nothing

		Try

			Dim sstrSQL As String = _
				"SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], " & _
				"[Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], " & _
				"[Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], " & _
				"[Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] " & _
				"FROM [ShippingService]"

			' There is no WHERE clause and no parameter, so every row of the table is fetched even
			' though only one is kept.
			Using scmThis As New SqlCommand(sstrSQL, scConnection)

				' Uses the same fifteen-second limit as the other queries. The caller's connection
				' settings do not change it.
				scmThis.CommandTimeout = 15

				Using sdaThis As New SqlDataAdapter(scmThis)

					' Fills a standalone typed table rather than a dataset, since only one row is
					' needed.
					Using dtShippingService As New clsDtShippingService
						'*************************************************************************************************************************
						' Fill the DataTable and store the first row in the return variable
						'*************************************************************************************************************************
						sdaThis.Fill(dtShippingService)

						' The row is cast to the typed row class. The count check guards it
						' because Rows(0) on an empty table throws.
						If dtShippingService.Rows.Count > 0 Then drShippingService = CType(dtShippingService.Rows(0), clsDrShippingService)

					End Using

				End Using

			End Using

		Catch saExC As System.Threading.ThreadAbortException

			' Rethrown unchanged so a thread abort is not wrapped.
			Throw

		Catch exError As Exception

			' Wraps any other failure, such as a connection that is Nothing or cannot be opened,
			' with this method's name and keeps the original as InnerException.
			Throw New ApplicationException("clsDbShippingService.GetDataRow: Error retrieving data from table ""ShippingService"": " & exError.Message, exError)

		End Try

		'*************************************************************************************************************************
		' Return whatever we got
		'*************************************************************************************************************************
		Return drShippingService
	End Function

	#End Region

End Class
