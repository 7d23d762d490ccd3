Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSignatureCapture

#Region " DataSet Retrieval "

	''' <summary>
	''' These are the only column names accepted in a sort order, compared ignoring case. They match
	''' the SELECT list, so a column added to the queries must also be added here before it can be
	''' sorted on.
	''' </summary>
	Private Shared ReadOnly asSignatureCaptureSortColumns() As String = {"ID", "StoreID", "TenderEntryID", "ScaleWidth", "ScaleHeight", "Signature", "DBTimeStamp"}

	''' <summary>
	''' Checks that a sort order only names columns of table SignatureCapture, each optionally followed by ASC or DESC.
	''' </summary>
	Private Shared Function CheckSignatureCaptureOrderBy(strOrderBy As String) As String

		' A Nothing order becomes an empty string, and an empty string or a trailing comma yields
		' an empty item with no words, which fails below, so every sort method needs at least one
		' column.
		For Each sItem As String In If(strOrderBy, "").Split(","c)
			Dim asWords() As String = sItem.Trim().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
			' Each comma-separated item must be one word (a column) or two words (a column then
			' ASC or DESC, any case). For example, "[StoreID] desc, ID" passes, while "StoreID
			' DESC, " or "ID ASC NULLS" throws.
			Dim bValid As Boolean = (asWords.Length = 1 OrElse (asWords.Length = 2 AndAlso (String.Equals(asWords(1), "ASC", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(asWords(1), "DESC", StringComparison.OrdinalIgnoreCase))))
			If bValid Then
				Dim sColumn As String = asWords(0)
				' Brackets are stripped only when both are present, so "[ID]" matches ID but "[ID"
				' does not match any column.
				If (sColumn.Length >= 2 AndAlso sColumn.StartsWith("[") AndAlso sColumn.EndsWith("]")) Then
					sColumn = sColumn.Substring(1, sColumn.Length - 2)
				End If
				bValid = Array.Exists(asSignatureCaptureSortColumns, Function(s As String) String.Equals(s, sColumn, StringComparison.OrdinalIgnoreCase))
			End If
			If (Not bValid) Then
				Throw New ApplicationException("Invalid sort order: " & strOrderBy)
			End If
		Next
		' The caller's string goes into ORDER BY unchanged, with its brackets, case and spacing,
		' and only after every item has passed.
		Return strOrderBy

	End Function	' CheckSignatureCaptureOrderBy

	''' <summary>
	''' Returns a DataSet containing all records from table SignatureCapture.
	''' </summary>
	Friend Shared Function GetDataSet() As clsDsSignatureCapture

		Try

			Dim sSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
			Using cnSignatureCapture As New SqlConnection(Settings.RmsConnectionString)
				cnSignatureCapture.Open()

				Using cmSignatureCapture As New SqlCommand(sSql, cnSignatureCapture)
					' Timeout is in seconds. A query still running after 15 seconds raises a
					' SqlException, which is wrapped below.
					cmSignatureCapture.CommandTimeout = 15

					Using daSignatureCapture As New SqlDataAdapter(cmSignatureCapture)
						' The result is assigned before Fill. If Fill throws, the catch below
						' rethrows, so a partly filled DataSet is never returned.
						GetDataSet = New clsDsSignatureCapture()
						' Rows go into the DataSet table named SignatureCapture. Fill adds a table
						' by that name if the DataSet lacks one. No matching rows leaves an empty
						' table, not Nothing.
						daSignatureCapture.Fill(GetDataSet, "SignatureCapture")
					End Using	' daSignatureCapture
				End Using	' cmSignatureCapture
				' Close is explicit here, but leaving the Using block would close the connection
				' anyway, even on an exception.
				cnSignatureCapture.Close()
			End Using	' cnSignatureCapture

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			' All other failures, including an invalid sort order or parameter name, are wrapped
			' with the original kept as InnerException.
			Throw New ApplicationException("clsDbSignatureCapture.GetDataSet: Error retrieving data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try

	End Function	' GetDataSet

	''' <summary>
	''' Returns a DataSet containing all records from table SignatureCapture in the specified order.
	''' </summary>
	Friend Shared Function GetDataSetSort(strOrderBy As String) As clsDsSignatureCapture

		Try

			' The order is checked before the connection opens, so an invalid order fails without
			' touching the database.
			Dim sSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture] ORDER BY " & CheckSignatureCaptureOrderBy(strOrderBy)
			Using cnSignatureCapture As New SqlConnection(Settings.RmsConnectionString)
				cnSignatureCapture.Open()

				Using cmSignatureCapture As New SqlCommand(sSql, cnSignatureCapture)
					cmSignatureCapture.CommandTimeout = 15

					Using daSignatureCapture As New SqlDataAdapter(cmSignatureCapture)
						GetDataSetSort = New clsDsSignatureCapture()
						daSignatureCapture.Fill(GetDataSetSort, "SignatureCapture")
					End Using	' daSignatureCapture
				End Using	' cmSignatureCapture
				cnSignatureCapture.Close()
			End Using	' cnSignatureCapture

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetDataSet: Error retrieving data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try

	End Function	' GetDataSetSort

	''' <summary>
	''' Returns a DataSet containing the records from table SignatureCapture that match the specified parameters.
	''' </summary>
	''' <param name="aspParams">Parameters to match against the table's columns (start each parameter name with a leading "@").</param>
	Friend Shared Function GetDataSet(ParamArray aspParams() As SqlParameter) As clsDsSignatureCapture

		Try

			Dim slClauses As New List(Of String)
			Dim sSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
			For Each spParam As SqlParameter In aspParams
				' A name without the leading '@' would not match its placeholder in the SQL, so it
				' is rejected before any clause is built.
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The column comes from the parameter name with '@' trimmed from both ends, so
				' "@StoreID" gives "[StoreID] = @StoreID". Several parameters are joined with AND.
				slClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' With no parameters there is no WHERE clause, and every row is returned.
			If (slClauses.Count > 0) Then
				sSql &= " WHERE " & Join(slClauses.ToArray(), " AND ")
			End If

			Using cnSignatureCapture As New SqlConnection(Settings.RmsConnectionString)
				cnSignatureCapture.Open()

				Using cmSignatureCapture As New SqlCommand(sSql, cnSignatureCapture)
					cmSignatureCapture.CommandTimeout = 15
					' The caller's SqlParameter objects are attached to this command. ADO.NET lets
					' a parameter belong to only one collection at a time, so objects still held
					' by another command make this throw.
					cmSignatureCapture.Parameters.AddRange(aspParams)

					Using daSignatureCapture As New SqlDataAdapter(cmSignatureCapture)
						GetDataSet = New clsDsSignatureCapture()
						daSignatureCapture.Fill(GetDataSet, "SignatureCapture")
					End Using	' daSignatureCapture
				End Using	' cmSignatureCapture
				cnSignatureCapture.Close()
			End Using	' cnSignatureCapture

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetDataSet: Error retrieving data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try

	End Function	' GetDataSet

	''' <summary>
	''' Returns a DataSet containing the records from table SignatureCapture that match the specified parameters, in the specified order.
	''' </summary>
	''' <param name="aspParams">Parameters to match against the table's columns (start each parameter name with a leading "@").</param>
	Friend Shared Function GetDataSetSort(strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDsSignatureCapture

		Try

			Dim slClauses As New List(Of String)
			Dim sSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
			For Each spParam As SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				slClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If (slClauses.Count > 0) Then
				sSql &= " WHERE " & Join(slClauses.ToArray(), " AND ")
			End If
			' ORDER BY has to come after the WHERE clause for the statement to be valid, so it is
			' appended last.
			sSql &= " ORDER BY " & CheckSignatureCaptureOrderBy(strOrderBy)

			Using cnSignatureCapture As New SqlConnection(Settings.RmsConnectionString)
				cnSignatureCapture.Open()

				Using cmSignatureCapture As New SqlCommand(sSql, cnSignatureCapture)
					cmSignatureCapture.CommandTimeout = 15
					cmSignatureCapture.Parameters.AddRange(aspParams)

					Using daSignatureCapture As New SqlDataAdapter(cmSignatureCapture)
						GetDataSetSort = New clsDsSignatureCapture()
						daSignatureCapture.Fill(GetDataSetSort, "SignatureCapture")
					End Using	' daSignatureCapture
				End Using	' cmSignatureCapture
				cnSignatureCapture.Close()
			End Using	' cnSignatureCapture

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetDataSet: Error retrieving data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try

	End Function	' GetDataSetSort

	''' <summary>
	''' Returns a DataSet containing the records from table SignatureCapture that match the specified parameters (uses "LIKE" for string parameters).
	''' </summary>
	''' <param name="aspParams">Parameters to match against the table's columns (start each parameter name with a leading "@").</param>
	Friend Shared Function GetDataSetLike(ParamArray aspParams() As SqlParameter) As clsDsSignatureCapture

		Try

			Dim slClauses As New List(Of String)
			Dim sSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
			For Each spParam As SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' LIKE is used only when the value is a String. Nothing, DBNull and all other
				' types fall back to "=". Any wildcard such as % must be part of the value itself,
				' because none is added here.
				If (TypeOf spParam.Value Is String) Then
					slClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					slClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If (slClauses.Count > 0) Then
				sSql &= " WHERE " & Join(slClauses.ToArray(), " AND ")
			End If

			Using cnSignatureCapture As New SqlConnection(Settings.RmsConnectionString)
				cnSignatureCapture.Open()

				Using cmSignatureCapture As New SqlCommand(sSql, cnSignatureCapture)
					cmSignatureCapture.CommandTimeout = 15
					cmSignatureCapture.Parameters.AddRange(aspParams)

					Using daSignatureCapture As New SqlDataAdapter(cmSignatureCapture)
						GetDataSetLike = New clsDsSignatureCapture()
						daSignatureCapture.Fill(GetDataSetLike, "SignatureCapture")
					End Using	' daSignatureCapture
				End Using	' cmSignatureCapture
				cnSignatureCapture.Close()
			End Using	' cnSignatureCapture

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetDataSet: Error retrieving data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try

	End Function	' GetDataSetLike

	''' <summary>
	''' Returns a DataSet containing the records from table SignatureCapture that match the specified parameters (uses "LIKE" for string parameters), in the specified order.
	''' </summary>
	''' <param name="aspParams">Parameters to match against the table's columns (start each parameter name with a leading "@").</param>
	Friend Shared Function GetDataSetLikeSort(strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDsSignatureCapture

		Try

			Dim slClauses As New List(Of String)
			Dim sSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
			For Each spParam As SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If (TypeOf spParam.Value Is String) Then
					slClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					slClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If (slClauses.Count > 0) Then
				sSql &= " WHERE " & Join(slClauses.ToArray(), " AND ")
			End If
			' The WHERE clause is built first and the sort order is appended after it. An invalid
			' order throws before any connection is opened.
			sSql &= " ORDER BY " & CheckSignatureCaptureOrderBy(strOrderBy)

			Using cnSignatureCapture As New SqlConnection(Settings.RmsConnectionString)
				cnSignatureCapture.Open()

				Using cmSignatureCapture As New SqlCommand(sSql, cnSignatureCapture)
					cmSignatureCapture.CommandTimeout = 15
					cmSignatureCapture.Parameters.AddRange(aspParams)

					Using daSignatureCapture As New SqlDataAdapter(cmSignatureCapture)
						GetDataSetLikeSort = New clsDsSignatureCapture()
						daSignatureCapture.Fill(GetDataSetLikeSort, "SignatureCapture")
					End Using	' daSignatureCapture
				End Using	' cmSignatureCapture
				cnSignatureCapture.Close()
			End Using	' cnSignatureCapture

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetDataSet: Error retrieving data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try

	End Function	' GetDataSetLikeSort

	''' <summary>
	''' Returns a DataSet containing the record with the specified ID from table SignatureCapture.
	''' </summary>
	Friend Shared Function GetDataSet(intID As Integer) As clsDsSignatureCapture

		Try

			' At most the rows whose ID equals the argument are returned. A missing ID gives an
			' empty table, not an error.
			Dim sSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture] WHERE [ID] = @ID"
			Using cnSignatureCapture As New SqlConnection(Settings.RmsConnectionString)
				cnSignatureCapture.Open()

				Using cmSignatureCapture As New SqlCommand(sSql, cnSignatureCapture)
					cmSignatureCapture.CommandTimeout = 15
					cmSignatureCapture.Parameters.AddWithValue("@ID", intID)

					Using daSignatureCapture As New SqlDataAdapter(cmSignatureCapture)
						GetDataSet = New clsDsSignatureCapture()
						daSignatureCapture.Fill(GetDataSet, "SignatureCapture")
					End Using	' daSignatureCapture
				End Using	' cmSignatureCapture
				cnSignatureCapture.Close()
			End Using	' cnSignatureCapture

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetDataSet: Error retrieving data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try

	End Function	' GetDataSet

	''' <summary>
	''' Returns a DataSet containing the record with the specified ID from table SignatureCapture, in the specified order.
	''' </summary>
	Friend Shared Function GetDataSetSort(strOrderBy As String, intID As Integer) As clsDsSignatureCapture

		Try

			' The ID filter comes before ORDER BY, so the order applies only to the rows with that
			' ID.
			Dim sSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture] WHERE [ID] = @ID ORDER BY " & CheckSignatureCaptureOrderBy(strOrderBy)
			Using cnSignatureCapture As New SqlConnection(Settings.RmsConnectionString)
				cnSignatureCapture.Open()

				Using cmSignatureCapture As New SqlCommand(sSql, cnSignatureCapture)
					cmSignatureCapture.CommandTimeout = 15
					cmSignatureCapture.Parameters.AddWithValue("@ID", intID)

					Using daSignatureCapture As New SqlDataAdapter(cmSignatureCapture)
						GetDataSetSort = New clsDsSignatureCapture()
						daSignatureCapture.Fill(GetDataSetSort, "SignatureCapture")
					End Using	' daSignatureCapture
				End Using	' cmSignatureCapture
				cnSignatureCapture.Close()
			End Using	' cnSignatureCapture

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetDataSet: Error retrieving data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try

	End Function	' GetDataSetSort

	''' <summary>
	''' Returns a DataSet containing the record with the specified ID from table SignatureCapture.
	''' </summary>
	Friend Shared Function GetRecord(intID As Integer) As clsDsSignatureCapture

		Try

			' Same query and result as GetDataSet with an ID. Only the method name in the error
			' message differs.
			Dim sSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture] WHERE [ID] = @ID"
			Using cnSignatureCapture As New SqlConnection(Settings.RmsConnectionString)
				cnSignatureCapture.Open()

				Using cmSignatureCapture As New SqlCommand(sSql, cnSignatureCapture)
					cmSignatureCapture.CommandTimeout = 15
					cmSignatureCapture.Parameters.AddWithValue("@ID", intID)

					Using daSignatureCapture As New SqlDataAdapter(cmSignatureCapture)
						GetRecord = New clsDsSignatureCapture()
						daSignatureCapture.Fill(GetRecord, "SignatureCapture")
					End Using	' daSignatureCapture
				End Using	' cmSignatureCapture
				cnSignatureCapture.Close()
			End Using	' cnSignatureCapture

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetRecord: Error retrieving data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try

	End Function	' GetRecord

	''' <summary>
	''' Returns a DataSet containing the records from table SignatureCapture that match the specified parameters.
	''' </summary>
	''' <param name="aspParams">Parameters to match against the table's columns (start each parameter name with a leading "@").</param>
	Friend Shared Function GetRecord(ParamArray aspParams() As SqlParameter) As clsDsSignatureCapture

		Try

			Dim slClauses As New List(Of String)
			Dim sSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
			For Each spParam As SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				slClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If (slClauses.Count > 0) Then
				sSql &= " WHERE " & Join(slClauses.ToArray(), " AND ")
			End If

			Using cnSignatureCapture As New SqlConnection(Settings.RmsConnectionString)
				cnSignatureCapture.Open()

				Using cmSignatureCapture As New SqlCommand(sSql, cnSignatureCapture)
					cmSignatureCapture.CommandTimeout = 15
					cmSignatureCapture.Parameters.AddRange(aspParams)

					Using daSignatureCapture As New SqlDataAdapter(cmSignatureCapture)
						GetRecord = New clsDsSignatureCapture()
						daSignatureCapture.Fill(GetRecord, "SignatureCapture")
					End Using	' daSignatureCapture
				End Using	' cmSignatureCapture
				cnSignatureCapture.Close()
			End Using	' cnSignatureCapture

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetRecord: Error retrieving data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try

	End Function	' GetRecord

	''' <summary>
	''' Returns a DataSet containing the records from table SignatureCapture that match the specified parameters (uses "LIKE" for string parameters).
	''' </summary>
	''' <param name="aspParams">Parameters to match against the table's columns (start each parameter name with a leading "@").</param>
	Friend Shared Function GetRecordLike(ParamArray aspParams() As SqlParameter) As clsDsSignatureCapture

		Try

			Dim slClauses As New List(Of String)
			Dim sSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
			For Each spParam As SqlParameter In aspParams
				If (Not spParam.ParameterName.StartsWith("@")) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Same rule as GetDataSetLike: only String values use LIKE, and all other values
				' use "=".
				If (TypeOf spParam.Value Is String) Then
					slClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					slClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If (slClauses.Count > 0) Then
				sSql &= " WHERE " & Join(slClauses.ToArray(), " AND ")
			End If

			Using cnSignatureCapture As New SqlConnection(Settings.RmsConnectionString)
				cnSignatureCapture.Open()

				Using cmSignatureCapture As New SqlCommand(sSql, cnSignatureCapture)
					cmSignatureCapture.CommandTimeout = 15
					cmSignatureCapture.Parameters.AddRange(aspParams)

					Using daSignatureCapture As New SqlDataAdapter(cmSignatureCapture)
						GetRecordLike = New clsDsSignatureCapture()
						daSignatureCapture.Fill(GetRecordLike, "SignatureCapture")
					End Using	' daSignatureCapture
				End Using	' cmSignatureCapture
				cnSignatureCapture.Close()
			End Using	' cnSignatureCapture

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetRecord: Error retrieving data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try

	End Function	' GetRecordLike

	''' <summary>
	''' Returns the first record of table SignatureCapture, read through the specified open connection, or Nothing if the table is empty.
	''' </summary>
	Friend Shared Function GetDataRow(scConnection As SqlConnection) As clsDrSignatureCapture

		Try

			' There is no ORDER BY, so which row counts as first is whatever order the server
			' returns. All rows are still read into the table.
			Dim sSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
			' This uses the caller's connection and never disposes it. Fill opens a closed
			' connection and closes it again, and an open connection is left open.
			Using cmSignatureCapture As New SqlCommand(sSql, scConnection)
				cmSignatureCapture.CommandTimeout = 15

				Using daSignatureCapture As New SqlDataAdapter(cmSignatureCapture)
					Using dtSignatureCapture As New clsDtSignatureCapture()
						daSignatureCapture.Fill(dtSignatureCapture)
						If (dtSignatureCapture.Rows.Count > 0) Then
							' The cast requires the typed table to produce clsDrSignatureCapture
							' rows. When the table is empty this is skipped and the function
							' returns Nothing.
							GetDataRow = DirectCast(dtSignatureCapture.Rows(0), clsDrSignatureCapture)
						End If
					End Using	' dtSignatureCapture
				End Using	' daSignatureCapture
			End Using	' cmSignatureCapture

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetDataRow: Error retrieving data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try

	End Function	' GetDataRow

#End Region

End Class	' clsDbSignatureCapture
