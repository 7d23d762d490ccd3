' Reads rows of the Security table from SQL Server into the typed clsDsSecurity dataset,
' clsDtSecurity table or clsDrSecurity row. The GetRecord functions open and dispose their own
' connection from Settings.RmsConnectionString. The GetDataRow and GetDataTable functions run on a
' connection the caller passes in, and SqlDataAdapter.Fill opens that connection if it is closed.
' The ParamArray overloads build a WHERE clause from the parameter names, and the Like variants
' use LIKE for string values. Any failure other than a thread abort is rethrown as an
' ApplicationException that keeps the original as InnerException.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSecurity
#Region "Read Records"

	''' <summary>
	''' Fetches the row with the given ID into the dataset's "Security" table, using a connection it
	''' opens and disposes itself. When no row has that ID, the dataset comes back with an empty
	''' table rather than Nothing.
	''' </summary>
	Friend Shared Function GetRecord(intID As Integer) As clsDsSecurity
		' This can only stay Nothing if an exception occurs, and every exception path throws, so a
		' normal return always carries a dataset.
		Dim ds As clsDsSecurity = Nothing

		Try
			Const strSql As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] FROM [Security] WHERE [ID] = @ID"

			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					' A command gives up after 15 seconds, down from the ADO.NET default of 30.
					cmDb.CommandTimeout = 15

					' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
					' as an int.
					cmDb.Parameters.AddWithValue("@ID", intID)
					Using daDb As New SqlDataAdapter(cmDb)
						ds = New clsDsSecurity
						daDb.Fill(ds, "Security")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			' Rethrown unchanged so a thread abort keeps its own type instead of being wrapped
			' like other errors below.
			Throw
		Catch ex As System.Exception
			' The message names the method and table, and the original exception is kept as
			' InnerException so the provider's details survive.
			Throw New ApplicationException("clsDbSecurity.GetRecord: Error retrieving data from table ""Security"": " & ex.Message, ex)
		End Try

		Return ds
	End Function
	Friend Shared Function GetRecord(ParamArray aspParams() As SqlParameter) As clsDsSecurity
		Dim ds As clsDsSecurity = Nothing

		Try
			Dim col As New List(Of String)
			Dim strSql As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] FROM [Security]"

			For Each prm As SqlParameter In aspParams
				If Not prm.ParameterName.StartsWith("@") Then
					' This exception is raised inside the Try, so the Catch below wraps it again
					' in a "retrieving data" ApplicationException before it reaches the caller.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
				End If
				' Trim removes '@' from both ends of the name, so the rest of the name must match
				' a column name exactly.
				col.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
			Next
			If col.Count > 0 Then
				strSql &= " WHERE " & Join(col.ToArray, " AND ")
			End If

			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					' The caller's SqlParameter objects are added to this command themselves, and
					' their values are bound to the names used in the WHERE text.
					cmDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlDataAdapter(cmDb)
						ds = New clsDsSecurity
						daDb.Fill(ds, "Security")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbSecurity.GetRecord: Error retrieving data from table ""Security"": " & ex.Message, ex)
		End Try

		Return ds
	End Function
	Friend Shared Function GetRecordLike(ParamArray aspParams() As SqlParameter) As clsDsSecurity
		Dim ds As clsDsSecurity = Nothing

		Try
			Dim col As New List(Of String)
			Dim strSql As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] FROM [Security]"

			For Each prm As SqlParameter In aspParams
				If Not prm.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
				End If
				' The choice depends on the runtime type of Value, so a Nothing or DBNull value is
				' not a String and falls through to "=".
				If TypeOf prm.Value Is String Then
					col.Add("[" & prm.ParameterName.Trim("@"c) & "] LIKE " & prm.ParameterName)
				Else
					col.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
				End If
			Next
			If col.Count > 0 Then
				strSql &= " WHERE " & Join(col.ToArray, " AND ")
			End If

			Using cnDb As New SqlConnection(Settings.RmsConnectionString)
				cnDb.Open()
				Using cmDb As New SqlCommand(strSql, cnDb)
					cmDb.CommandTimeout = 15
					cmDb.Parameters.AddRange(aspParams)
					Using daDb As New SqlDataAdapter(cmDb)
						ds = New clsDsSecurity
						daDb.Fill(ds, "Security")
					End Using
				End Using
				cnDb.Close()
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbSecurity.GetRecord: Error retrieving data from table ""Security"": " & ex.Message, ex)
		End Try

		Return ds
	End Function

	''' <summary>
	''' Reads the whole table on the caller's connection and returns only its first row, or Nothing
	''' when the table is empty. With no ORDER BY, which row comes first is up to the server.
	''' </summary>
	Friend Shared Function GetDataRow(scConnection As SqlConnection) As clsDrSecurity
		Dim dr As clsDrSecurity = Nothing

		Try
			Const strSql As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] FROM [Security]"

			Using cmDb As New SqlCommand(strSql, scConnection)
				cmDb.CommandTimeout = 15

				Using daDb As New SqlDataAdapter(cmDb)
					Using dtDb As New clsDtSecurity
						daDb.Fill(dtDb)
						' The row is taken before the table leaves its Using block, and the caller
						' gets the row rather than the table.
						If dtDb.Rows.Count > 0 Then
							dr = CType(dtDb.Rows(0), clsDrSecurity)
						End If
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbSecurity.GetDataRow: Error retrieving data from table ""Security"": " & ex.Message, ex)
		End Try

		Return dr
	End Function
	''' <summary>
	''' Builds the same AND-joined equality filter as GetRecord with parameters, but runs it on the
	''' caller's connection. It returns only the first matching row, or Nothing when none match.
	''' </summary>
	Friend Shared Function GetDataRow(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDrSecurity
		Dim dr As clsDrSecurity = Nothing

		Try
			Dim col As New List(Of String)
			Dim strSql As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] FROM [Security]"

			For Each prm As SqlParameter In aspParams
				If Not prm.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
				End If
				col.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
			Next
			If col.Count > 0 Then
				strSql &= " WHERE " & Join(col.ToArray, " AND ")
			End If

			Using cmDb As New SqlCommand(strSql, scConnection)
				cmDb.CommandTimeout = 15
				cmDb.Parameters.AddRange(aspParams)

				Using daDb As New SqlDataAdapter(cmDb)
					Using dtDb As New clsDtSecurity
						daDb.Fill(dtDb)
						If dtDb.Rows.Count > 0 Then
							dr = CType(dtDb.Rows(0), clsDrSecurity)
						End If
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbSecurity.GetDataRow: Error retrieving data from table ""Security"": " & ex.Message, ex)
		End Try

		Return dr
	End Function
	''' <summary>
	''' The first-row counterpart of GetRecordLike: string parameters match with LIKE, other
	''' parameters with "=". It returns Nothing when no row qualifies.
	''' </summary>
	Friend Shared Function GetDataRowLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDrSecurity
		Dim dr As clsDrSecurity = Nothing

		Try
			Dim col As New List(Of String)
			Dim strSql As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] FROM [Security]"

			For Each prm As SqlParameter In aspParams
				If Not prm.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
				End If
				If TypeOf prm.Value Is String Then
					col.Add("[" & prm.ParameterName.Trim("@"c) & "] LIKE " & prm.ParameterName)
				Else
					col.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
				End If
			Next
			If col.Count > 0 Then
				strSql &= " WHERE " & Join(col.ToArray, " AND ")
			End If

			Using cmDb As New SqlCommand(strSql, scConnection)
				cmDb.CommandTimeout = 15
				cmDb.Parameters.AddRange(aspParams)

				Using daDb As New SqlDataAdapter(cmDb)
					Using dtDb As New clsDtSecurity
						daDb.Fill(dtDb)
						If dtDb.Rows.Count > 0 Then
							dr = CType(dtDb.Rows(0), clsDrSecurity)
						End If
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbSecurity.GetDataRow: Error retrieving data from table ""Security"": " & ex.Message, ex)
		End Try

		Return dr
	End Function

	''' <summary>
	''' Looks up a single ID on the caller's connection and returns Nothing when no row has that ID,
	''' so callers must test for Nothing before reading fields.
	''' </summary>
	Friend Shared Function GetDataRow(scConnection As SqlConnection, intID As Integer) As clsDrSecurity
		Dim dr As clsDrSecurity = Nothing

		Try
			Const strSql As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] FROM [Security] WHERE [ID] = @ID"

			Using cmDb As New SqlCommand(strSql, scConnection)
				cmDb.CommandTimeout = 15
				cmDb.Parameters.AddWithValue("@ID", intID)
				Using daDb As New SqlDataAdapter(cmDb)
					Using dtDb As New clsDtSecurity
						daDb.Fill(dtDb)
						If dtDb.Rows.Count > 0 Then
							dr = CType(dtDb.Rows(0), clsDrSecurity)
						End If
					End Using
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbSecurity.GetDataRow: Error retrieving data from table ""Security"": " & ex.Message, ex)
		End Try

		Return dr
	End Function


	''' <summary>
	''' Returns every row in a new clsDtSecurity. Because Return sits inside the Using blocks, the
	''' command and adapter are disposed on the way out, while the returned table is not.
	''' </summary>
	Friend Shared Function GetDataTable(scConnection As SqlConnection) As clsDtSecurity
		Try
			Const strSql As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] FROM [Security]"

			Using cmDb As New SqlCommand(strSql, scConnection)
				cmDb.CommandTimeout = 15
				Using daDb As New SqlDataAdapter(cmDb)
					Dim dt As New clsDtSecurity
					daDb.Fill(dt)

					Return dt
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbSecurity.GetDataTable: Error retrieving data from table ""Security"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' strOrderBy goes into the SQL text exactly as given, not as a parameter, so it must already
	''' be valid sort text such as "[FormName], [ControlIndex] DESC".
	''' </summary>
	Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection) As clsDtSecurity
		Try
			Dim strSql As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] FROM [Security] ORDER BY " & strOrderBy

			Using cmDb As New SqlCommand(strSql, scConnection)
				cmDb.CommandTimeout = 15
				Using daDb As New SqlDataAdapter(cmDb)
					Dim dt As New clsDtSecurity
					daDb.Fill(dt)

					Return dt
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbSecurity.GetDataTable: Error retrieving data from table ""Security"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Filters with the AND-joined equality clause built from the parameter names. An empty
	''' parameter list returns the same result as the unfiltered GetDataTable.
	''' </summary>
	Friend Shared Function GetDataTable(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtSecurity
		Try
			Dim col As New List(Of String)
			Dim strSql As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] FROM [Security]"

			For Each prm As SqlParameter In aspParams
				If Not prm.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
				End If
				col.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
			Next
			If col.Count > 0 Then
				strSql &= " WHERE " & Join(col.ToArray, " AND ")
			End If

			Using cmDb As New SqlCommand(strSql, scConnection)
				cmDb.CommandTimeout = 15
				cmDb.Parameters.AddRange(aspParams)
				Using daDb As New SqlDataAdapter(cmDb)
					Dim dt As New clsDtSecurity
					daDb.Fill(dt)

					Return dt
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbSecurity.GetDataTable: Error retrieving data from table ""Security"": " & ex.Message, ex)
		End Try
	End Function
	Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtSecurity
		Try
			Dim col As New List(Of String)
			Dim strSql As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] FROM [Security]"

			For Each prm As SqlParameter In aspParams
				If Not prm.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
				End If
				col.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
			Next
			If col.Count > 0 Then
				strSql &= " WHERE " & Join(col.ToArray, " AND ")
			End If
			' ORDER BY is added after the WHERE clause because SQL requires it to come last. It is
			' always added, so an empty strOrderBy leaves an incomplete ORDER BY in the SQL text.
			strSql &= " ORDER BY " & strOrderBy

			Using cmDb As New SqlCommand(strSql, scConnection)
				cmDb.CommandTimeout = 15
				cmDb.Parameters.AddRange(aspParams)
				Using daDb As New SqlDataAdapter(cmDb)
					Dim dt As New clsDtSecurity
					daDb.Fill(dt)

					Return dt
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbSecurity.GetDataTable: Error retrieving data from table ""Security"": " & ex.Message, ex)
		End Try
	End Function
	''' <summary>
	''' Returns all rows matching the mixed filter, where string parameters use LIKE and others use
	''' "=", combined with AND.
	''' </summary>
	Friend Shared Function GetDataTableLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtSecurity
		Try
			Dim col As New List(Of String)
			Dim strSql As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] FROM [Security]"

			For Each prm As SqlParameter In aspParams
				If Not prm.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
				End If
				' A string value with no wildcard characters still goes through LIKE, so it
				' behaves like an equality test on that column.
				If TypeOf prm.Value Is String Then
					col.Add("[" & prm.ParameterName.Trim("@"c) & "] LIKE " & prm.ParameterName)
				Else
					col.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
				End If
			Next
			If col.Count > 0 Then
				strSql &= " WHERE " & Join(col.ToArray, " AND ")
			End If

			Using cmDb As New SqlCommand(strSql, scConnection)
				cmDb.CommandTimeout = 15
				cmDb.Parameters.AddRange(aspParams)
				Using daDb As New SqlDataAdapter(cmDb)
					Dim dt As New clsDtSecurity
					daDb.Fill(dt)

					Return dt
				End Using
			End Using
		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As System.Exception
			Throw New ApplicationException("clsDbSecurity.GetDataTable: Error retrieving data from table ""Security"": " & ex.Message, ex)
		End Try
	End Function

#End Region

End Class
