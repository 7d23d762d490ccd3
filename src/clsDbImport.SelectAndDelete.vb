Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Reflection

Partial Friend NotInheritable Class clsDbImport

#Region "Database Methods"

	''' <summary>
	''' Get database records and return datatable (clsDtImport).
	''' </summary>
	''' <param name="scConnection">Open connection to database</param>
	''' <param name="stTransaction">Open transaction (or Nothing to ignore)</param>
	''' <param name="intID">ID of record to read</param>
	''' <returns>Data table</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
		ByVal intID As Integer) As clsDtImport
		
		' Every failure except a thread abort is rethrown as ApplicationException, with the method
		' name in the message and the original exception as InnerException. The thread-abort catch
		' must stay ahead of the general one, or the abort would be wrapped too.
		Try
			Dim strSQL As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]" & _
				" WHERE [ID] = @ID"
			' stTransaction may be Nothing. If the connection has an open transaction, it must be
			' passed here, or SqlCommand refuses to execute.
			Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
				' The timeout is fifteen seconds. A query that runs longer raises a SqlException,
				' which reaches the caller wrapped in ApplicationException.
				cmdTemp.CommandTimeout = 15
				' AddWithValue with an Integer sends @ID as a SQL int.
				cmdTemp.Parameters.AddWithValue("@ID", intID)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Dim dtTemp As New clsDtImport
					' An ID that matches nothing gives an empty table, not an error.
					daTemp.Fill(dtTemp)
					Return dtTemp
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Let thread abort exception through
			Throw
		Catch ex As Exception
			' Forward error
			Throw New ApplicationException("clsDbImport.GetDataTable: Error retrieving data from table ""Import""" & _
				": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Get database records and return a sorted data table (clsDtImport).
	''' </summary>
	''' <param name="strOrderBy">ORDER BY clause; must be valid and fully qualified (unchecked)</param>
	''' <param name="scConnection">Open connection to database</param>
	''' <param name="stTransaction">Open transaction (or Nothing to ignore)</param>
	''' <param name="intID">ID of record to read</param>
	''' <returns>Data table</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtImport

		Try
			' The ID filter comes before the appended ORDER BY text. strOrderBy is used verbatim
			' and must not be empty.
			Dim strSQL As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]" & _
				" WHERE [ID] = @ID" & _
				" ORDER BY " & strOrderBy
			Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddWithValue("@ID", intID)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Dim dtTemp As New clsDtImport
					daTemp.Fill(dtTemp)
					Return dtTemp
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Let thread abort exception through
			Throw
		Catch ex As Exception
			' Forward error
			Throw New ApplicationException("clsDbImport.GetDataTable: Error retrieving data from table ""Import""" & _
				": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Get database records and return dataset (clsDsImport).
	''' </summary>
	''' <param name="scConnection">Open connection to database</param>
	''' <param name="stTransaction">Open transaction (or Nothing to ignore)</param>
	''' <returns>Dataset</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsImport

		Try
			' No filter is applied, so every row of [Import] is read.
			Dim strSQL As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"
			Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdTemp.CommandTimeout = 15
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Dim dsTemp As New clsDsImport
					' Fill puts the rows into the dataset table named "Import". Without that name
					' Fill would use its default table name "Table" instead.
					daTemp.Fill(dsTemp, "Import")
					Return dsTemp
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Let thread abort exception through
			Throw
		Catch ex As Exception
			' Forward error
			Throw New ApplicationException("clsDbImport.GetDataSet: Error retrieving data from table ""Import""" & _
				": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Get database records and return sorted dataset (clsDsImport).
	''' </summary>
	''' <param name="strOrderBy">ORDER BY clause; must be valid and fully qualified (unchecked)</param>
	''' <param name="scConnection">Open connection to database</param>
	''' <param name="stTransaction">Open transaction (or Nothing to ignore)</param>
	''' <returns>Dataset</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction) As clsDsImport

		Try
			' strOrderBy is used verbatim. An empty string leaves "ORDER BY " with nothing after
			' it and fails as a syntax error.
			Dim strSQL As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]" & _
				" ORDER BY " & strOrderBy
			Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdTemp.CommandTimeout = 15
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Dim dsTemp As New clsDsImport
					daTemp.Fill(dsTemp, "Import")
					Return dsTemp
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Let thread abort exception through
			Throw
		Catch ex As Exception
			' Forward error
			Throw New ApplicationException("clsDbImport.GetDataSet: Error retrieving data from table ""Import""" & _
				": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Get database records and return dataset (clsDsImport).
	''' </summary>
	''' <param name="scConnection">Open connection to database</param>
	''' <param name="stTransaction">Open transaction (or Nothing to ignore)</param>
	''' <param name="aspParams">SQL parameters</param>
	''' <returns>Dataset</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDsImport

		' Each parameter becomes an equality test on the column of the same name.
		Try
			' Construct SQL
			Dim arWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"
			For Each spTemp As SqlParameter In aspParams
				' A name without the leading '@' is rejected before any SQL runs. Because the
				' exception is thrown inside the Try, the caller receives it wrapped in this
				' method's "Error retrieving data" ApplicationException.
				If Not spTemp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
						spTemp.ParameterName)
				End If
				' The column name is the parameter name with every leading and trailing '@'
				' trimmed off, so "@Filename" builds "[Filename] = @Filename". Each parameter name
				' must therefore match a column of [Import] exactly, and that name is written into
				' the SQL text as given.
				arWhere.Add("[" & spTemp.ParameterName.Trim(New Char() {"@"c}) & "]" & " = " & _
					spTemp.ParameterName)
			Next spTemp
			' With no parameters the WHERE clause is left out and every row of [Import] is
			' returned. Several parameters are joined with AND, so a row must match all of them.
			If arWhere.Count > 0 Then
				strSQL &= " WHERE" & " " & Join(arWhere.ToArray, " AND ")
			End If
			Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdTemp.CommandTimeout = 15
				' AddRange attaches the caller's own SqlParameter objects. ADO.NET will not add a
				' parameter that another command's collection already holds, so each call needs
				' new parameter objects. Passing the same ones twice raises an ArgumentException,
				' which reaches the caller wrapped in ApplicationException.
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Dim dsTemp As New clsDsImport
					daTemp.Fill(dsTemp, "Import")
					Return dsTemp
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Let thread abort exception through
			Throw
		Catch ex As Exception
			' Forward error
			Throw New ApplicationException("clsDbImport.GetDataSet: Error retrieving data from table ""Import""" & _
				": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Get database records and return a sorted dataset (clsDsImport).
	''' </summary>
	''' <param name="strOrderBy">ORDER BY clause; must be valid and fully qualified (unchecked)</param>
	''' <param name="scConnection">Open connection to database</param>
	''' <param name="stTransaction">Open transaction (or Nothing to ignore)</param>
	''' <param name="aspParams">SQL parameters</param>
	''' <returns>Dataset</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsImport

		Try
			' Construct SQL
			Dim arWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"
			For Each spTemp As SqlParameter In aspParams
				If Not spTemp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
						spTemp.ParameterName)
				End If
				arWhere.Add("[" & spTemp.ParameterName.Trim(New Char() {"@"c}) & "]" & " = " & _
					spTemp.ParameterName)
			Next spTemp
			If arWhere.Count > 0 Then
				strSQL &= " WHERE" & " " & Join(arWhere.ToArray, " AND ")
			End If
			' ORDER BY has to follow the WHERE clause, so it is appended last. strOrderBy is used
			' verbatim; an empty string leaves "ORDER BY " with nothing after it, which fails as a
			' syntax error.
			strSQL &= " ORDER BY " & strOrderBy
			Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Dim dsTemp As New clsDsImport
					daTemp.Fill(dsTemp, "Import")
					Return dsTemp
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Let thread abort exception through
			Throw
		Catch ex As Exception
			' Forward error
			Throw New ApplicationException("clsDbImport.GetDataSet: Error retrieving data from table ""Import""" & _
				": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Get database records and return dataset (clsDsImport).
	''' </summary>
	''' <param name="scConnection">Open connection to database</param>
	''' <param name="stTransaction">Open transaction (or Nothing to ignore)</param>
	''' <param name="aspParams">SQL parameters</param>
	''' <returns>Dataset</returns>
	''' <remarks>If the parameter is a string type, it is matched using the LIKE keyword rather than equals.</remarks>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDsImport

		Try
			' Construct SQL
			Dim arWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"
			For Each spTemp As SqlParameter In aspParams
				If Not spTemp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
						spTemp.ParameterName)
				End If
				' Only a String value switches to LIKE, so the caller supplies any wildcards. For
				' example, "%.csv" for @Filename matches names ending in .csv, while a value with
				' no % or _ acts almost as equality. A value of Nothing or DBNull is not a String,
				' so it becomes "= @name", which matches no rows while ANSI_NULLS is on.
				If TypeOf spTemp.Value Is String Then
					' Use the LIKE keyword for string parameters
					arWhere.Add("[" & spTemp.ParameterName.Trim(New Char() {"@"c}) & "]" & " LIKE " & _
						spTemp.ParameterName)
				Else
					' Non-string properties don't use the LIKE keyword
					arWhere.Add("[" & spTemp.ParameterName.Trim(New Char() {"@"c}) & "]" & " = " & _
						spTemp.ParameterName)
				End If
			Next spTemp
			If arWhere.Count > 0 Then
				strSQL &= " WHERE" & " " & Join(arWhere.ToArray, " AND ")
			End If
			Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Dim dsTemp As New clsDsImport
					daTemp.Fill(dsTemp, "Import")
					Return dsTemp
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Let thread abort exception through
			Throw
		Catch ex As Exception
			' Forward error
			Throw New ApplicationException("clsDbImport.GetDataSet: Error retrieving data from table ""Import""" & _
				": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Get database records and return a sorted dataset (clsDsImport).
	''' </summary>
	''' <param name="strOrderBy">ORDER BY clause; must be valid and fully qualified (unchecked)</param>
	''' <param name="scConnection">Open connection to database</param>
	''' <param name="stTransaction">Open transaction (or Nothing to ignore)</param>
	''' <param name="aspParams">SQL parameters</param>
	''' <returns>Dataset</returns>
	''' <remarks>If the parameter is a string type, it is matched using the LIKE keyword rather than equals.</remarks>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsImport

		Try
			' Construct SQL
			Dim arWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"
			For Each spTemp As SqlParameter In aspParams
				If Not spTemp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
						spTemp.ParameterName)
				End If
				' Same LIKE rule as GetDataSetLike: a string value is a pattern, so any % or _ in
				' it acts as a wildcard.
				If TypeOf spTemp.Value Is String Then
					' Use the LIKE keyword for string parameters
					arWhere.Add("[" & spTemp.ParameterName.Trim(New Char() {"@"c}) & "]" & " LIKE " & _
						spTemp.ParameterName)
				Else
					' Non-string properties don't use the LIKE keyword
					arWhere.Add("[" & spTemp.ParameterName.Trim(New Char() {"@"c}) & "]" & " = " & _
						spTemp.ParameterName)
				End If
			Next spTemp
			If arWhere.Count > 0 Then
				strSQL &= " WHERE" & " " & Join(arWhere.ToArray, " AND ")
			End If
			' ORDER BY has to follow the WHERE clause, so it is appended last. An empty strOrderBy
			' fails as a syntax error.
			strSQL &= " ORDER BY " & strOrderBy
			Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Dim dsTemp As New clsDsImport
					daTemp.Fill(dsTemp, "Import")
					Return dsTemp
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Let thread abort exception through
			Throw
		Catch ex As Exception
			' Forward error
			Throw New ApplicationException("clsDbImport.GetDataSet: Error retrieving data from table ""Import""" & _
				": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Get database records and return dataset (clsDsImport).
	''' </summary>
	''' <param name="scConnection">Open connection to database</param>
	''' <param name="stTransaction">Open transaction (or Nothing to ignore)</param>
	''' <param name="intID">ID of record to read</param>
	''' <returns>Dataset</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
		ByVal intID As Integer) As clsDsImport

		Try
			Dim strSQL As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]" & _
				" WHERE [ID] = @ID"
			Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddWithValue("@ID", intID)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Dim dsTemp As New clsDsImport
					daTemp.Fill(dsTemp, "Import")
					Return dsTemp
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Let thread abort exception through
			Throw
		Catch ex As Exception
			' Forward error
			Throw New ApplicationException("clsDbImport.GetDataSet: Error retrieving data from table ""Import""" & _
				": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Get database record and return dataset (clsDsImport).
	''' </summary>
	''' <param name="scConnection">Open connection to database</param>
	''' <param name="stTransaction">Open transaction (or Nothing to ignore)</param>
	''' <param name="intID">ID of record to read</param>
	''' <returns>Dataset</returns>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
		ByVal intID As Integer) As clsDsImport

		' Same query as GetDataSet(intID). A missing ID gives an empty Import table rather than an
		' error.
		Try
			Dim strSQL As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]" & _
				" WHERE [ID] = @ID"
			Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddWithValue("@ID", intID)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Dim dsTemp As New clsDsImport
					daTemp.Fill(dsTemp, "Import")
					Return dsTemp
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Let thread abort exception through
			Throw
		Catch ex As Exception
			' Forward error
			Throw New ApplicationException("clsDbImport.GetRecord: Error retrieving data from table ""Import""" & _
				": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Get database record and return dataset (clsDsImport).
	''' </summary>
	''' <param name="scConnection">Open connection to database</param>
	''' <param name="stTransaction">Open transaction (or Nothing to ignore)</param>
	''' <param name="aspParams">SQL parameters</param>
	''' <returns>Dataset</returns>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDsImport

		' Equality matching only, as in the ParamArray GetDataSet; GetRecordLike uses LIKE for
		' strings instead.
		Try
			' Construct SQL
			Dim arWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"
			For Each spTemp As SqlParameter In aspParams
				If Not spTemp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
						spTemp.ParameterName)
				End If
				arWhere.Add("[" & spTemp.ParameterName.Trim(New Char() {"@"c}) & "]" & " = " & _
					spTemp.ParameterName)
			Next spTemp
			If arWhere.Count > 0 Then
				strSQL &= " WHERE" & " " & Join(arWhere.ToArray, " AND ")
			End If
			Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Dim dsTemp As New clsDsImport
					daTemp.Fill(dsTemp, "Import")
					Return dsTemp
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Let thread abort exception through
			Throw
		Catch ex As Exception
			' Forward error
			Throw New ApplicationException("clsDbImport.GetRecord: Error retrieving data from table ""Import""" & _
				": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Get database record and return dataset (clsDsImport).
	''' </summary>
	''' <param name="scConnection">Open connection to database</param>
	''' <param name="stTransaction">Open transaction (or Nothing to ignore)</param>
	''' <param name="aspParams">SQL parameters</param>
	''' <returns>Dataset</returns>
	''' <remarks>If the parameter is a string type, it is matched using the LIKE keyword rather than equals.</remarks>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
		ByVal ParamArray aspParams() As SqlParameter) As clsDsImport

		Try
			' Construct SQL
			Dim arWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"
			For Each spTemp As SqlParameter In aspParams
				If Not spTemp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
						spTemp.ParameterName)
				End If
				' Same LIKE rule as GetDataSetLike: a string value is a pattern, so any % or _ in
				' it acts as a wildcard.
				If TypeOf spTemp.Value Is String Then
					' Use the LIKE keyword for string parameters
					arWhere.Add("[" & spTemp.ParameterName.Trim(New Char() {"@"c}) & "]" & " LIKE " & _
						spTemp.ParameterName)
				Else
					' Non-string properties don't use the LIKE keyword
					arWhere.Add("[" & spTemp.ParameterName.Trim(New Char() {"@"c}) & "]" & " = " & _
						spTemp.ParameterName)
				End If
			Next spTemp
			If arWhere.Count > 0 Then
				strSQL &= " WHERE" & " " & Join(arWhere.ToArray, " AND ")
			End If
			Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddRange(aspParams)
				Using daTemp As New SqlDataAdapter(cmdTemp)
					Dim dsTemp As New clsDsImport
					daTemp.Fill(dsTemp, "Import")
					Return dsTemp
				End Using
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Let thread abort exception through
			Throw
		Catch ex As Exception
			' Forward error
			Throw New ApplicationException("clsDbImport.GetRecord: Error retrieving data from table ""Import""" & _
				": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Delete database record.
	''' </summary>
	''' <param name="intID">ID of record to delete</param>
	Friend Shared Sub Delete(ByVal intID As Integer)
		
		Try
			' Create SQL statement
			Dim strSQL As String = "DELETE FROM [Import]" & _
				" WHERE [ID] = @ID"
			' Open database
			Using scTemp As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				' This overload opens its own connection from Settings.RmsConnectionString. The
				' delete therefore runs and commits on its own, outside any transaction the caller
				' holds on another connection.
				scTemp.Open()
				' Apply database updates
				Using cmdTemp As New SqlCommand(strSQL, scTemp)
					cmdTemp.CommandTimeout = 15
					cmdTemp.Parameters.AddWithValue("@ID", intID)
					' An ID that matches no row deletes nothing and raises no error. The affected
					' row count is discarded.
					cmdTemp.ExecuteNonQuery()
				End Using
				scTemp.Close()
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Let thread abort exception through
			Throw
		Catch ex As Exception
			' Forward error
			Throw New ApplicationException("clsDbImport.Delete: Error deleting data from table ""Import""" & _
				": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Delete database record.
	''' </summary>
	''' <param name="scConnection">Open connection to database</param>
	''' <param name="intID">ID of record to delete</param>
	Friend Shared Sub Delete(ByVal scConnection As SqlConnection, _
		ByVal intID As Integer)

		' This overload never sets a transaction on the command. If the connection has a pending
		' local transaction, ExecuteNonQuery throws InvalidOperationException, so use the overload
		' that takes stTransaction in that case.
		Try
			' Create SQL statement
			Dim strSQL As String = "DELETE FROM [Import]" & _
				" WHERE [ID] = @ID"
			' Apply database updates
			Using cmdTemp As New SqlCommand(strSQL, scConnection)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddWithValue("@ID", intID)
				' An ID that matches no row deletes nothing and raises no error.
				cmdTemp.ExecuteNonQuery()
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Let thread abort exception through
			Throw
		Catch ex As Exception
			' Forward error
			Throw New ApplicationException("clsDbImport.Delete: Error deleting data from table ""Import""" & _
				": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Delete database record.
	''' </summary>
	''' <param name="scConnection">Open connection to database</param>
	''' <param name="stTransaction">Open transaction (or Nothing to ignore)</param>
	''' <param name="intID">ID of record to delete</param>
	Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
		ByVal intID As Integer)

		Try
			' Create SQL statement
			Dim strSQL As String = "DELETE FROM [Import]" & _
				" WHERE [ID] = @ID"
			' Apply database updates
			Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
				cmdTemp.CommandTimeout = 15
				cmdTemp.Parameters.AddWithValue("@ID", intID)
				' An ID that matches no row deletes nothing and raises no error. The delete
				' becomes final only when the caller commits stTransaction, if one was given.
				cmdTemp.ExecuteNonQuery()
			End Using
		Catch exThread As Threading.ThreadAbortException
			' Let thread abort exception through
			Throw
		Catch ex As Exception
			' Forward error
			Throw New ApplicationException("clsDbImport.Delete: Error deleting data from table ""Import""" & _
				": " & ex.Message, ex)
		End Try

	End Sub

#End Region

End Class
