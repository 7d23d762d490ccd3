Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPIC_OrderDetail

#Region " Select Methods "

	''' <summary>
	''' Returns a DataSet containing all records in the table.
	''' </summary>
	''' <returns>PIC_OrderDetail table data in a DataSet.</returns>
	Friend Shared Function GetDataSet(scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDsPIC_OrderDetail

		Try
			' The same column list is repeated in every select in this class and is kept identical
			' across them.
			Const strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], " & _
				"[SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
			' If the connection has an open local transaction, the command must be given it or
			' execution throws. Pass Nothing when there is none.
			Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
				' The command gives up after 15 seconds, half the SqlCommand default of 30.
				cmdCommand.CommandTimeout = 15
				Using sdaAdaptor As New SqlDataAdapter(cmdCommand)
					Dim dsData As New clsDsPIC_OrderDetail
					' Fill opens the connection if it is closed and closes it again afterwards, so
					' scConnection may be passed open or closed. The table name must match the
					' typed set's table, or the rows land in a new untyped table.
					sdaAdaptor.Fill(dsData, "PIC_OrderDetail")
					Return dsData
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			' The abort is rethrown unwrapped so it is not turned into an ApplicationException.
			Throw
		Catch ex As Exception
			' The error is wrapped with the method name, and the original stays available as
			' InnerException.
			Throw New ApplicationException("clsDbPIC_OrderDetail.GetDataSet: Error retrieving data from table ""PIC_OrderDetail"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a DataSet containing all records in the table.
	''' </summary>
	''' <param name="strOrderBy">Column(s) to order the output by.</param>
	''' <returns>PIC_OrderDetail table data in a DataSet.</returns>
	Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDsPIC_OrderDetail

		Try
			Const strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], " & _
				"[SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
			' CheckOrderBy runs before the command is created, so a rejected sort list throws and
			' is wrapped by the catch below.
			Using cmdCommand As New SqlCommand(strSql & " ORDER BY " & CheckOrderBy(strOrderBy), scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				Using sdaAdaptor As New SqlDataAdapter(cmdCommand)
					Dim dsData As New clsDsPIC_OrderDetail
					sdaAdaptor.Fill(dsData, "PIC_OrderDetail")
					Return dsData
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderDetail.GetDataSet: Error retrieving data from table ""PIC_OrderDetail"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a DataSet containing all records in the table that match a SqlParameter.
	''' </summary>
	''' <param name="aspParams">SqlParameter(s) identifying data to return.</param>
	''' <returns>PIC_OrderDetail table matching SqlParameter in a DataSet.</returns>
	Friend Shared Function GetDataSet(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderDetail

		Try
			Dim alWhere_Clauses As New List(Of String)
			Dim strSqlWhere As String
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], " & _
				"[SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
			For Each p As SqlParameter In aspParams
				' This is checked before any SQL runs, because the name without its "@" is what
				' becomes the bracketed column.
				If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				' Each parameter name doubles as the column name, so "@OrderID" must name a real
				' column and yields "[OrderID] = @OrderID". Trim also strips any trailing "@".
				alWhere_Clauses.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
			Next p
			If alWhere_Clauses.Count > 0 Then
				' Two parameters @OrderID and @Status give "WHERE [OrderID] = @OrderID AND
				' [Status] = @Status". With no parameters the WHERE is left off and every row is
				' returned.
				strSqlWhere = Join(alWhere_Clauses.ToArray, " AND ")
				strSql &= " WHERE " & strSqlWhere
			End If
			Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				' The caller's own SqlParameter objects are attached here, and a SqlParameter can
				' belong to only one command's collection at a time.
				cmdCommand.Parameters.AddRange(aspParams)
				Using sdaAdaptor As New SqlDataAdapter(cmdCommand)
					Dim dsData As New clsDsPIC_OrderDetail
					sdaAdaptor.Fill(dsData, "PIC_OrderDetail")
					Return dsData
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderDetail.GetDataSet: Error retrieving data from table ""PIC_OrderDetail"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a DataSet containing all records in the table that match a SqlParameter.
	''' </summary>
	''' <param name="strOrderBy">Column(s) to order the output by.</param>
	''' <param name="aspParams">SqlParameter(s) identifying data to return.</param>
	''' <returns>PIC_OrderDetail table matching SqlParameter in a DataSet.</returns>
	Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderDetail

		Try
			Dim alWhere_Clauses As New List(Of String)
			Dim strSqlWhere As String
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], " & _
				"[SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
			For Each p As SqlParameter In aspParams
				If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				alWhere_Clauses.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
			Next p
			If alWhere_Clauses.Count > 0 Then
				strSqlWhere = Join(alWhere_Clauses.ToArray, " AND ")
				strSql &= " WHERE " & strSqlWhere
			End If
			' ORDER BY must follow WHERE, so it is appended only after the filter clauses.
			strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)
			Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddRange(aspParams)
				Using sdaAdaptor As New SqlDataAdapter(cmdCommand)
					Dim dsData As New clsDsPIC_OrderDetail
					sdaAdaptor.Fill(dsData, "PIC_OrderDetail")
					Return dsData
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderDetail.GetDataSet: Error retrieving data from table ""PIC_OrderDetail"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a DataSet containing all records in the table that match a SqlParameter.
	''' Uses Like on StringType fields.
	''' </summary>
	''' <param name="aspParams">SqlParameter(s) identifying data to return.</param>
	''' <returns>PIC_OrderDetail table matching SqlParameter in a DataSet.</returns>
	Friend Shared Function GetDataSetLike(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderDetail

		Try
			Dim alWhere_Clauses As New List(Of String)
			Dim strSqlWhere As String
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], " & _
				"[SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
			For Each p As SqlParameter In aspParams
				If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				' Only String values use LIKE, so "%" and "_" in the value act as wildcards; for
				' example "SN12%" matches any value starting with SN12. Numbers, dates and DBNull
				' keep the equality test.
				If TypeOf p.Value Is String Then
					alWhere_Clauses.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
				Else
					alWhere_Clauses.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
				End If
			Next p
			If alWhere_Clauses.Count > 0 Then
				strSqlWhere = Join(alWhere_Clauses.ToArray, " AND ")
				strSql &= " WHERE " & strSqlWhere
			End If
			Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddRange(aspParams)
				Using sdaAdaptor As New SqlDataAdapter(cmdCommand)
					Dim dsData As New clsDsPIC_OrderDetail
					sdaAdaptor.Fill(dsData, "PIC_OrderDetail")
					Return dsData
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderDetail.GetDataSet: Error retrieving data from table ""PIC_OrderDetail"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a DataSet containing all records in the table that match a SqlParameter.
	''' Uses Like on StringType fields.
	''' </summary>
	''' <param name="strOrderBy">Column(s) to order the output by.</param>
	''' <param name="aspParams">SqlParameter(s) identifying data to return.</param>
	''' <returns>PIC_OrderDetail table matching SqlParameter in a DataSet.</returns>
	Friend Shared Function GetDataSetLikeSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderDetail

		Try
			Dim alWhere_Clauses As New List(Of String)
			Dim strSqlWhere As String
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], " & _
				"[SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
			For Each p As SqlParameter In aspParams
				If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				If TypeOf p.Value Is String Then
					alWhere_Clauses.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
				Else
					alWhere_Clauses.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
				End If
			Next p
			If alWhere_Clauses.Count > 0 Then
				strSqlWhere = Join(alWhere_Clauses.ToArray, " AND ")
				strSql &= " WHERE " & strSqlWhere
			End If
			strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)
			Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddRange(aspParams)
				Using sdaAdaptor As New SqlDataAdapter(cmdCommand)
					Dim dsData As New clsDsPIC_OrderDetail
					sdaAdaptor.Fill(dsData, "PIC_OrderDetail")
					Return dsData
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderDetail.GetDataSet: Error retrieving data from table ""PIC_OrderDetail"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a DataSet containing the record in the table matching the primary key supplied.
	''' </summary>
	''' <returns>PIC_OrderDetail record in a DataSet.</returns>
	Friend Shared Function GetDataSet(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDsPIC_OrderDetail

		Try
			Const strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], " & _
				"[SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail] WHERE [ID] = @ID"
			' This matches on ID, so the result holds one row or none. A missing ID gives an empty
			' table rather than an error.
			Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				' An Integer value makes AddWithValue type the parameter as int.
				cmdCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdaptor As New SqlDataAdapter(cmdCommand)
					Dim dsData As New clsDsPIC_OrderDetail
					sdaAdaptor.Fill(dsData, "PIC_OrderDetail")
					Return dsData
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderDetail.GetDataSet: Error retrieving data from table ""PIC_OrderDetail"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a DataSet containing the record in the table matching the primary key supplied.
	''' </summary>
	''' <param name="intID">ID</param>
	''' <returns>PIC_OrderDetail record in a DataSet.</returns>
	Friend Shared Function GetRecord(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer) As clsDsPIC_OrderDetail

		' This is the same query as the ID overload of GetDataSet; only the method name in the
		' error message differs.
		Try
			Const strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], " & _
				"[SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail] WHERE [ID] = @ID"
			Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdaptor As New SqlDataAdapter(cmdCommand)
					Dim dsData As New clsDsPIC_OrderDetail
					sdaAdaptor.Fill(dsData, "PIC_OrderDetail")
					Return dsData
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderDetail.GetRecord: Error retrieving data from table ""PIC_OrderDetail"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a DataSet containing the records in the table matching the SqlParameter supplied.
	''' </summary>
	''' <param name="aspParams">SqlParameter(s) identifying data to return.</param>
	''' <returns>PIC_OrderDetail table matching SqlParameter in a DataSet.</returns>
	Friend Shared Function GetRecord(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderDetail

		Try
			Dim alWhere_Clauses As New List(Of String)
			Dim strSqlWhere As String
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], " & _
				"[SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
			For Each p As SqlParameter In aspParams
				If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				alWhere_Clauses.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
			Next p
			If alWhere_Clauses.Count > 0 Then
				strSqlWhere = Join(alWhere_Clauses.ToArray, " AND ")
				strSql &= " WHERE " & strSqlWhere
			End If

			Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddRange(aspParams)
				Using sdaAdaptor As New SqlDataAdapter(cmdCommand)
					Dim dsData As New clsDsPIC_OrderDetail
					sdaAdaptor.Fill(dsData, "PIC_OrderDetail")
					Return dsData
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderDetail.GetRecord: Error retrieving data from table ""PIC_OrderDetail"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns a DataSet containing the record in the table matching the SqlParameter supplied.
	''' Uses Like on StringType fields.
	''' </summary>
	''' <param name="aspParams">SqlParameter(s) identifying data to return.</param>
	''' <returns>PIC_OrderDetail table matching SqlParameter in a DataSet.</returns>
	Friend Shared Function GetRecordLike(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderDetail

		Try
			Dim alWhere_Clauses As New List(Of String)
			Dim strSqlWhere As String
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], " & _
				"[SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
			For Each p As SqlParameter In aspParams
				If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				If TypeOf p.Value Is String Then
					alWhere_Clauses.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
				Else
					alWhere_Clauses.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
				End If
			Next p
			If alWhere_Clauses.Count > 0 Then
				strSqlWhere = Join(alWhere_Clauses.ToArray, " AND ")
				strSql &= " WHERE " & strSqlWhere
			End If

			Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddRange(aspParams)
				Using sdaAdaptor As New SqlDataAdapter(cmdCommand)
					Dim dsData As New clsDsPIC_OrderDetail
					sdaAdaptor.Fill(dsData, "PIC_OrderDetail")
					Return dsData
				End Using
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderDetail.GetRecord: Error retrieving data from table ""PIC_OrderDetail"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Accepts only column names, brackets, commas, dots and sort keywords in an ORDER BY list.
	''' </summary>
#If False Then
	Private Shared Function CheckOrderBy(strOrderBy As String) As String
		' Only a comma-separated list of column names passes, each plain or bracketed, optionally
		' dotted, and optionally followed by ASC or DESC. So "[DateOut] DESC, [ID]" is accepted,
		' while any other words or symbols throw before SQL is built. The checked text is spliced
		' into the query as is, because an ORDER BY list cannot be passed as a parameter.
		Const strItem As String = "(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?"
		If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*(?:" & strItem & "(?:\s*,\s*" & strItem & ")*)?\s*$", RegexOptions.IgnoreCase) Then
			Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
		End If
		Return strOrderBy
	End Function
#End If

#End Region

#Region " Delete Methods "

	''' <summary>
	''' Deletes a record from the table for a matching primary key.
	''' </summary>
	''' <param name="intID">ID</param>
	Friend Shared Sub Delete(intID As Integer)

		Try
			Const strSql As String = "DELETE FROM [PIC_OrderDetail] WHERE [ID] = @ID"
			' This opens its own connection from Settings, so the delete commits at once and is
			' not part of any caller's transaction.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdCommand As New SqlCommand(strSql, scConnection)
					cmdCommand.CommandTimeout = 15
					cmdCommand.Parameters.AddWithValue("@ID", intID)
					' Deleting an ID that does not exist affects no rows and raises no error. The
					' row count is discarded.
					cmdCommand.ExecuteNonQuery()
				End Using
				scConnection.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderDetail.Delete: Error deleting data from table ""PIC_OrderDetail"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Deletes a record from the table for a matching primary key.
	''' </summary>
	''' <param name="intID">ID</param>
	Friend Shared Sub Delete(scConnection As SqlConnection, intID As Integer)
		Try
			Const strSql As String = "DELETE FROM [PIC_OrderDetail] WHERE [ID] = @ID"
			' No transaction is set, so the connection must be open with no local transaction
			' pending, or ExecuteNonQuery throws.
			Using cmdCommand As New SqlCommand(strSql, scConnection)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddWithValue("@ID", intID)
				cmdCommand.ExecuteNonQuery()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderDetail.Delete: Error deleting data from table ""PIC_OrderDetail"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Deletes a record from the table for a matching primary key.
	''' </summary>
	''' <param name="intID">ID</param>
	Friend Shared Sub Delete(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Integer)
		Try
			Const strSql As String = "DELETE FROM [PIC_OrderDetail] WHERE [ID] = @ID"
			' The connection must already be open, because ExecuteNonQuery does not open it the
			' way Fill does.
			Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmdCommand.CommandTimeout = 15
				cmdCommand.Parameters.AddWithValue("@ID", intID)
				cmdCommand.ExecuteNonQuery()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderDetail.Delete: Error deleting data from table ""PIC_OrderDetail"": " & ex.Message, ex)
		End Try
	End Sub

#End Region

End Class
