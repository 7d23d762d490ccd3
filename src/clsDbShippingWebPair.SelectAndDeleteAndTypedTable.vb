Option Strict Off
Option Explicit On

Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbShippingWebPair
#Region "Select Functions"

		''' --------------------------------------------------------------------------------
		''' <summary>
		'''   Returns the data using a dynamically-constructed WHERE clause and ORDER BY
		'''   clause applied to the specified columns.
		''' </summary>
		''' --------------------------------------------------------------------------------
		Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsShippingWebPair
			Try
				Dim strSqlStatement As String
				Dim lstWhereClause As New List(Of String)

				' Build the base SQL statement
				strSqlStatement = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] " & _
					"FROM [ShippingWebPair]"

				' Construct the WHERE clause for any supplied SqlParameter objects and
				' add the SqlParameter objects to the SqlCommand object to avoid SQL injection
				For Each spParam As SqlParameter In aspParams
					' Each parameter name also names the column it filters, so "@CarrierID"
					' becomes "[CarrierID] = @CarrierID" and the value itself travels only as a
					' parameter. Trim removes '@' from both ends of the name.
					If Not spParam.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					End If

					' Add the parameters to the WHERE clause of the SQL statement
					lstWhereClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

				Next

				' If there are SqlParameter objects, then add the WHERE clause
				If lstWhereClause.Count > 0 Then
					' Several parameters are joined with AND, so every condition must hold. With
					' no parameters there is no WHERE clause and the whole table is returned.
					strSqlStatement &= " WHERE " & Join(lstWhereClause.ToArray(), " AND ")

				End If

				' Only allow column names, brackets, commas and sort directions
				If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
					' The pattern accepts only word characters, whitespace, square brackets,
					' commas and dots. "[Variable] DESC, [ID]" passes; anything holding a quote,
					' semicolon, parenthesis or dash is rejected before it reaches SQL text.
					Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
				End If

				' Add the ORDER BY clause
				If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then strSqlStatement &= " ORDER BY " & strOrderBy

				' Define the ADO.NET objects we'll need
				Using cmdToExecute As SqlCommand = New SqlCommand(strSqlStatement, scConnection, stTransaction)
					' AddRange below attaches the caller's SqlParameter objects to this command. A
					' SqlParameter can sit in only one parameter collection at a time, so the same
					' objects cannot be added to another command while this one still holds them.
					Using adapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
						' Set the command timeout
						cmdToExecute.CommandTimeout = 15

						' Add the SqlParameter objects to the SqlCommand object
						cmdToExecute.Parameters.AddRange(aspParams)

						' Fill the DataSet with data
						GetDataSetSort = New clsDsShippingWebPair()
						' Fill opens a closed connection and closes it again afterwards, but
						' leaves an already open connection open. When no row matches, the result
						' is an empty data set, not Nothing.
						adapter.Fill(GetDataSetSort, "ShippingWebPair")

					End Using

				End Using

			Catch ex As System.Threading.ThreadAbortException
				' This will occur if grdList is sorting
				Throw

			Catch ex As Exception
				' The original exception is kept as InnerException. ThreadAbortException is caught
				' first so that it passes through without being wrapped.
				Throw New ApplicationException("clsDbShippingWebPair.GetDataSet: " _
					& "Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

			End Try

		End Function

		''' --------------------------------------------------------------------------------
		''' <summary>
		'''   Returns a dataset using a dynamically-constructed WHERE clause.
		''' </summary>
		''' --------------------------------------------------------------------------------
		Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsShippingWebPair
			Try
				Dim strSqlStatement As String
				Dim lstWhereClause As New List(Of String)

				' Build the base SQL statement
				strSqlStatement = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] " & _
					"FROM [ShippingWebPair]"

				' Construct the WHERE clause for any supplied SqlParameter objects and
				' add the SqlParameter objects to the SqlCommand object to avoid SQL injection
				For Each spParam As SqlParameter In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					End If

					' Add the parameters to the WHERE clause of the SQL statement
					If TypeOf spParam.Value Is String Then
						' A String value is compared with LIKE, so the caller supplies any
						' wildcards. "Acc%" matches every value starting with "Acc", while a value
						' with no wildcard behaves as an exact match.
						lstWhereClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
					Else
						' Every other value, DBNull included, is compared with "=". In SQL Server
						' "= NULL" never matches, so a DBNull filter returns no rows.
						lstWhereClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
					End If

				Next

				' If there are SqlParameter objects, then add the WHERE clause
				If lstWhereClause.Count > 0 Then
					strSqlStatement &= " WHERE " & Join(lstWhereClause.ToArray(), " AND ")

				End If

				' Define the ADO.NET objects we'll need
				Using cmdToExecute As SqlCommand = New SqlCommand(strSqlStatement, scConnection, stTransaction)
					Using adapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
						' Set the command timeout
						cmdToExecute.CommandTimeout = 15

						' Add the SqlParameter objects to the SqlCommand object
						cmdToExecute.Parameters.AddRange(aspParams)

						' Fill the DataSet with data
						GetDataSetLike = New clsDsShippingWebPair()
						adapter.Fill(GetDataSetLike, "ShippingWebPair")

					End Using

				End Using

			Catch ex As System.Threading.ThreadAbortException
				' This will occur if grdList is sorting
				Throw

			Catch ex As Exception
				Throw New ApplicationException("clsDbShippingWebPair.GetDataSet: " _
					& "Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

			End Try

		End Function

		''' --------------------------------------------------------------------------------
		''' <summary>
		'''   Returns the data using a dynamically-constructed WHERE clause and ORDER BY
		'''   clause applied to the specified columns.
		''' </summary>
		''' --------------------------------------------------------------------------------
		Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsShippingWebPair
			Try
				Dim strSqlStatement As String
				Dim lstWhereClause As New List(Of String)

				' Build the base SQL statement
				strSqlStatement = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] " & _
					"FROM [ShippingWebPair]"

				' Construct the WHERE clause for any supplied SqlParameter objects and
				' add the SqlParameter objects to the SqlCommand object to avoid SQL injection
				For Each spParam As SqlParameter In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					End If

					' Add the parameters to the WHERE clause of the SQL statement
					If TypeOf spParam.Value Is String Then
						' The rules for LIKE and "=" are the same as in GetDataSetLike; only the
						' ORDER BY step is added.
						lstWhereClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
					Else
						lstWhereClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
					End If

				Next

				' If there are SqlParameter objects, then add the WHERE clause
				If lstWhereClause.Count > 0 Then
					strSqlStatement &= " WHERE " & Join(lstWhereClause.ToArray(), " AND ")

				End If

				' Only allow column names, brackets, commas and sort directions
				If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
					Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
				End If

				' Add the ORDER BY clause
				If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then strSqlStatement &= " ORDER BY " & strOrderBy

				' Define the ADO.NET objects we'll need
				Using cmdToExecute As SqlCommand = New SqlCommand(strSqlStatement, scConnection, stTransaction)
					Using adapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
						' Set the command timeout
						cmdToExecute.CommandTimeout = 15

						' Add the SqlParameter objects to the SqlCommand object
						cmdToExecute.Parameters.AddRange(aspParams)

						' Fill the DataSet with data
						GetDataSetLikeSort = New clsDsShippingWebPair()
						adapter.Fill(GetDataSetLikeSort, "ShippingWebPair")

					End Using

				End Using

			Catch ex As System.Threading.ThreadAbortException
				' This will occur if grdList is sorting
				Throw

			Catch ex As Exception
				Throw New ApplicationException("clsDbShippingWebPair.GetDataSet: " _
					& "Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

			End Try

		End Function

#End Region

#Region "InsertSelectOrUpdate Functions"

		''' <summary>
		''' Fetches by primary value. The result holds zero or more rows, so callers must check the
		''' row count before reading the first row.
		''' </summary>
		Friend Shared Function GetDataSet( _
					ByVal scConnection As SqlConnection, _
					ByVal stTransaction As SqlTransaction, _
					ByVal intID As Integer) As clsDsShippingWebPair

			Try
				Dim strSql As String

				strSql = _
					"SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] " & _
					"FROM [ShippingWebPair] " & _
					"WHERE [ID] = @ID"

				' CommandTimeout is in seconds; 15 is half of SqlCommand's default of 30.
				Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)
					' Set the command timeout
					cmdToExecute.CommandTimeout = 15

					' Add the parameters for the SELECT statement
					cmdToExecute.Parameters.AddWithValue("@ID", intID)

					' Fill the DataSet with data
					Using adapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
						GetDataSet = New clsDsShippingWebPair
						adapter.Fill(GetDataSet, "ShippingWebPair")
					End Using

				End Using

			Catch ex As System.Threading.ThreadAbortException
				' This will occur if grdList is sorting
				Throw

			Catch ex As Exception
				Throw New ApplicationException("clsDbShippingWebPair.GetDataSet: " _
					& "Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

			End Try

		End Function

		''' <summary>
		''' Runs the same query as GetDataSet(scConnection, stTransaction, intID); only the wording
		''' of the error message differs.
		''' </summary>
		Friend Shared Function GetRecord( _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal intID As Integer) As clsDsShippingWebPair

			Try
				Dim strSql As String

				strSql = _
					"SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] " & _
					"FROM [ShippingWebPair] " & _
					"WHERE [ID] = @ID"

				Using cmdToExecute As SqlCommand = New SqlCommand(strSql, scConnection, stTransaction)
					' Set the command timeout
					cmdToExecute.CommandTimeout = 15

					' Add the parameters for the SELECT statement
					cmdToExecute.Parameters.AddWithValue("@ID", intID)

					' Fill the DataSet with data
					Using adapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
						GetRecord = New clsDsShippingWebPair
						adapter.Fill(GetRecord, "ShippingWebPair")
					End Using

				End Using

			Catch ex As System.Threading.ThreadAbortException
				' This will occur if grdList is sorting
				Throw

			Catch ex As Exception
				Throw New ApplicationException("clsDbShippingWebPair.GetRecord: " _
					& "Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

			End Try

		End Function

		''' --------------------------------------------------------------------------------
		''' <summary>
		'''   Returns a dataset using a dynamically-constructed WHERE clause.
		''' </summary>
		''' --------------------------------------------------------------------------------
		Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsShippingWebPair
			' Exact-match version: every parameter is compared with "=", even when its value is a
			' String.
			Try
				Dim strSqlStatement As String
				Dim lstWhereClause As New List(Of String)

				' Build the base SQL statement
				strSqlStatement = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] " & _
					"FROM [ShippingWebPair]"

				' Construct the WHERE clause for any supplied SqlParameter objects and
				' add the SqlParameter objects to the SqlCommand object to avoid SQL injection
				For Each spParam As SqlParameter In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					End If

					' Add the parameters to the WHERE clause of the SQL statement
					lstWhereClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

				Next

				' If there are SqlParameter objects, then add the WHERE clause
				If lstWhereClause.Count > 0 Then
					strSqlStatement &= " WHERE " & Join(lstWhereClause.ToArray(), " AND ")

				End If

				' Define the ADO.NET objects we'll need
				Using cmdToExecute As SqlCommand = New SqlCommand(strSqlStatement, scConnection, stTransaction)
					Using adapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
						' Set the command timeout
						cmdToExecute.CommandTimeout = 15

						' Add the SqlParameter objects to the SqlCommand object
						cmdToExecute.Parameters.AddRange(aspParams)

						' Fill the DataSet with data
						GetRecord = New clsDsShippingWebPair()
						adapter.Fill(GetRecord, "ShippingWebPair")

					End Using

				End Using

			Catch ex As System.Threading.ThreadAbortException
				' This will occur if grdList is sorting
				Throw

			Catch ex As Exception
				Throw New ApplicationException("clsDbShippingWebPair.GetRecord: " _
					& "Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

			End Try

		End Function

		''' --------------------------------------------------------------------------------
		''' <summary>
		'''   Returns a dataset using a dynamically-constructed WHERE clause.
		''' </summary>
		''' --------------------------------------------------------------------------------
		Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsShippingWebPair
			' Applies the same LIKE and "=" rules as GetDataSetLike.
			Try
				Dim strSqlStatement As String
				Dim lstWhereClause As New List(Of String)

				' Build the base SQL statement
				strSqlStatement = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] " & _
					"FROM [ShippingWebPair]"

				' Construct the WHERE clause for any supplied SqlParameter objects and
				' add the SqlParameter objects to the SqlCommand object to avoid SQL injection
				For Each spParam As SqlParameter In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					End If

					' Add the parameters to the WHERE clause of the SQL statement
					If TypeOf spParam.Value Is String Then
						lstWhereClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
					Else
						lstWhereClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
					End If

				Next

				' If there are SqlParameter objects, then add the WHERE clause
				If lstWhereClause.Count > 0 Then
					strSqlStatement &= " WHERE " & Join(lstWhereClause.ToArray(), " AND ")

				End If

				' Define the ADO.NET objects we'll need
				Using cmdToExecute As SqlCommand = New SqlCommand(strSqlStatement, scConnection, stTransaction)
					Using adapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
						' Set the command timeout
						cmdToExecute.CommandTimeout = 15

						' Add the SqlParameter objects to the SqlCommand object
						cmdToExecute.Parameters.AddRange(aspParams)

						' Fill the DataSet with data
						GetRecordLike = New clsDsShippingWebPair()
						adapter.Fill(GetRecordLike, "ShippingWebPair")

					End Using

				End Using

			Catch ex As System.Threading.ThreadAbortException
				' This will occur if grdList is sorting
				Throw

			Catch ex As Exception
				Throw New ApplicationException("clsDbShippingWebPair.GetRecord: " _
					& "Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)

			End Try

		End Function

#End Region	' InsertSelectOrUpdate Functions

#Region "Delete Functions"

		''' --------------------------------------------------------------------------------
		''' <summary>
		'''   Deletes a specific row.
		''' </summary>
		''' --------------------------------------------------------------------------------
		Friend Shared Sub Delete(ByVal intID As Integer)
			Try
				Dim strSqlStatement As String

				strSqlStatement = _
					"DELETE FROM [ShippingWebPair] " & _
					"WHERE [ID] = @ID"

				' Uses its own connection built from the stored RMS connection string, so this
				' delete commits on its own and is never part of a caller's transaction.
				Using cnDelete As SqlConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
					cnDelete.Open()

					' When no row has this ID nothing is deleted and no error is raised, because
					' the affected-row count is not checked.
					Using cmdToExecute As SqlCommand = New SqlCommand(strSqlStatement, cnDelete)
						' Set the command timeout
						cmdToExecute.CommandTimeout = 15

						' Add the parameters
						cmdToExecute.Parameters.AddWithValue("@ID", intID)

						' Execute the SQL statement
						cmdToExecute.ExecuteNonQuery()

					End Using

					cnDelete.Close()

				End Using

			Catch ex As System.Threading.ThreadAbortException
				' This will occur if grdList is sorting
				Throw

			Catch ex As Exception
				Throw New ApplicationException("clsDbShippingWebPair.Delete: " _
					& "Error deleting data from table ""ShippingWebPair"": " & ex.Message, ex)

			End Try

		End Sub

		''' --------------------------------------------------------------------------------
		''' <summary>
		'''   Deletes a specific row.
		''' </summary>
		''' --------------------------------------------------------------------------------
		Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)
			Try
				Dim strSqlStatement As String

				strSqlStatement = _
					"DELETE FROM [ShippingWebPair] " & _
					"WHERE [ID] = @ID"

				' No transaction is passed, so scConnection must already be open and must have no
				' pending local transaction; otherwise SqlCommand throws
				' InvalidOperationException.
				Using cmdToExecute As SqlCommand = New SqlCommand(strSqlStatement, scConnection)
					' Set the command timeout
					cmdToExecute.CommandTimeout = 15

					' Add the parameters
					cmdToExecute.Parameters.AddWithValue("@ID", intID)

					' Execute the SQL statement
					cmdToExecute.ExecuteNonQuery()

				End Using

			Catch ex As System.Threading.ThreadAbortException
				' This will occur if grdList is sorting
				Throw

			Catch ex As Exception
				Throw New ApplicationException("clsDbShippingWebPair.Delete: " _
					& "Error deleting data from table ""ShippingWebPair"": " & ex.Message, ex)

			End Try

		End Sub

		''' --------------------------------------------------------------------------------
		''' <summary>
		'''   Deletes a specific row.
		''' </summary>
		''' --------------------------------------------------------------------------------
		Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)
			Try
				Dim strSqlStatement As String

				strSqlStatement = _
					"DELETE FROM [ShippingWebPair] " & _
					"WHERE [ID] = @ID"

				' stTransaction must belong to scConnection, and scConnection must already be
				' open.
				Using cmdToExecute As SqlCommand = New SqlCommand(strSqlStatement, scConnection, stTransaction)
					' Set the command timeout
					cmdToExecute.CommandTimeout = 15

					' Add the parameters
					cmdToExecute.Parameters.AddWithValue("@ID", intID)

					' Execute the SQL statement
					cmdToExecute.ExecuteNonQuery()

				End Using

			Catch ex As System.Threading.ThreadAbortException
				' This will occur if grdList is sorting
				Throw

			Catch ex As Exception
				Throw New ApplicationException("clsDbShippingWebPair.Delete: " _
					& "Error deleting data from table ""ShippingWebPair"": " & ex.Message, ex)

			End Try

		End Sub

#End Region

#Region "Utility Methods"

		''' --------------------------------------------------------------------------------
		''' <summary>
		'''   Searches the in-memory DataTable for a DataRow with the passed-in values.
		''' </summary>
		''' --------------------------------------------------------------------------------
		Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtShippingWebPair, ByVal ParamArray aspParams As SqlParameter()) As clsDrShippingWebPair
			' Builds a DataTable.Select filter expression rather than SQL, so values are written
			' into the text and not sent as parameters. The column name is the parameter name
			' without its first character.
			Try
				Dim alstWhereClause As New List(Of String)

				' Construct the WHERE clause (to use with DataTable.Select) for 
				' any supplied SqlParameter objects
				For Each spParam As SqlParameter In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					End If

					' Check the parameter's data type to see whether or 
					' not we need to surround the value with apostrophes.
					If TypeOf spParam.Value Is String Then
						' Single quotes are doubled so the filter stays valid: O'Brien becomes
						' 'O''Brien'.
						alstWhereClause.Add(spParam.ParameterName.Substring(1) _
							& " = '" & CType(spParam.Value, String).Replace("'", "''") & "'")
					ElseIf TypeOf spParam.Value Is Boolean Then
						' Concatenating a Boolean gives "True" or "False", so the condition reads,
						' for example, "Direction = 'True'".
						alstWhereClause.Add(spParam.ParameterName.Substring(1) _
							& " = '" & CType(spParam.Value, Boolean) & "'")
					ElseIf TypeOf spParam.Value Is DateTime Then
						' Assumes the DateTime is in local format, but safer
						' to use ISO 8601 (ISO 8601 = YYYY-MM-DDTHH:mm:ss.ddd)
						alstWhereClause.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
							spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))

					ElseIf IsNumeric(spParam.Value) Then
						' Invariant number formatting keeps the decimal point as "." on every
						' locale: 12.5 becomes "Value = 12.5", never "Value = 12,5". A value of
						' Nothing or DBNull matches no branch and ends in an ApplicationException,
						' so null values cannot be looked up here.
						alstWhereClause.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, _
							spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))

					Else
						' If we fall through to this point, we didn't add a 
						' condition for this SqlParameter object and we need to error out.
						Throw New ApplicationException("Cannot select by data type '" _
							& spParam.Value.GetType().ToString() _
							& "' on field [" & spParam.ParameterName.Substring(1) & "]")

					End If

				Next

				' Retrieve the matching DataRow collection
				Dim adrRows() As clsDrShippingWebPair = dtTable.Select(String.Join(" AND ", alstWhereClause.ToArray()))

				' Check to see if there is a matching DataRow
				If adrRows Is Nothing OrElse adrRows.Length = 0 Then
					' With no parameters the filter is empty and Select matches every row. Only
					' the first matching row is returned, even when more rows match. Option Strict
					' Off lets the DataRow() from Select be assigned to clsDrShippingWebPair();
					' that narrowing is checked at run time.
					Return Nothing
				Else
					' Return the requested DataRow
					Return adrRows(0)
				End If

			Catch ex As System.Threading.ThreadAbortException
				' This will occur if grdList is sorting
				Throw

			Catch ex As Exception
				Throw New ApplicationException("clsDbShippingWebPair.LookupDataRowFromTable: " _
					& "Error filtering data in table ""ShippingWebPair"": " & ex.Message, ex)

			End Try
		End Function

		''' --------------------------------------------------------------------------------
		''' <summary>
		'''   Searches the in-memory DataTable for DataRows based on the values passed-in.
		''' </summary>
		''' --------------------------------------------------------------------------------
		Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtShippingWebPair, ByVal ParamArray aspParams As SqlParameter()) As clsDtShippingWebPair
			Try
				Dim alstWhereClause As New List(Of String)

				' Construct the WHERE clause (to use with DataTable.Select) 
				' for any supplied SqlParameter objects
				For Each spParam As SqlParameter In aspParams
					' The filter is built with the same rules as LookupDataRowFromTable.
					If Not spParam.ParameterName.StartsWith("@") Then
						Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					End If

					' Check the parameter's data type to see whether or 
					' not we need to surround the value with apostrophes.
					If TypeOf spParam.Value Is String Then
						alstWhereClause.Add(spParam.ParameterName.Substring(1) _
							& " = '" & CType(spParam.Value, String).Replace("'", "''") & "'")

					ElseIf TypeOf spParam.Value Is Boolean Then
						alstWhereClause.Add(spParam.ParameterName.Substring(1) _
							& " = '" & CType(spParam.Value, Boolean) & "'")

					ElseIf TypeOf spParam.Value Is DateTime Then
						' Assumes the DateTime is in local format, but safer
						' to use ISO 8601 (ISO 8601 = YYYY-MM-DDTHH:mm:ss.ddd)
						alstWhereClause.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
							spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))

					ElseIf IsNumeric(spParam.Value) Then
						alstWhereClause.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, _
							spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))

					Else
						' If we fall through to this point, we didn't add a 
						' condition for this SqlParameter object and we need to error out.
						Throw New ApplicationException("Cannot select by data type '" _
							& spParam.Value.GetType().ToString() _
							& "' on field [" & spParam.ParameterName.Substring(1) & "]")

					End If

				Next

				' Retrieve the matching DataRow collection
				Dim adrRows() As clsDrShippingWebPair = _
					dtTable.Select(String.Join(" AND ", alstWhereClause.ToArray()))

				' Create a new DataTable to export
				LookupDataTableFromTable = New clsDtShippingWebPair()

				' Check to see if there are matching DataRows
				If Not (adrRows Is Nothing) Then
					' Import the DataRows and return
					For Each drRow As clsDrShippingWebPair In adrRows
						' ImportRow copies each row, including its RowState and original values,
						' into the new table, so edits to the returned rows do not reach dtTable.
						LookupDataTableFromTable.ImportRow(drRow)
					Next

				End If

			Catch ex As System.Threading.ThreadAbortException
				' This will occur if grdList is sorting
				Throw

			Catch ex As Exception
				Throw New ApplicationException("clsDbShippingWebPair.LookupDataTableFromTable: " _
					& "Error filtering data in table ""ShippingWebPair"": " & ex.Message, ex)

			End Try
		End Function

#End Region

#Region "DataTable Helper Class"
		Friend Partial Class clsDtShippingWebPair
			Inherits TypedTableBase(Of clsDrShippingWebPair)

			''' <summary>
			''' There is one column field for each column in the SELECT lists above, in the same
			''' order.
			''' </summary>
			Private m_dcID As DataColumn
			Private m_dcCarrierID As DataColumn
			Private m_dcVariable As DataColumn
			Private m_dcValue As DataColumn
			Private m_dcLastUpdated As DataColumn
			Private m_dcDBTimeStamp As DataColumn
			Private m_dcURL As DataColumn
			Private m_dcDirection As DataColumn

			''' <summary>
			''' These events pass ShippingWebPairRowChangeEventHandler arguments.
			''' </summary>
			Public Event ShippingWebPairRowChanging As ShippingWebPairRowChangeEventHandler

			Public Event ShippingWebPairRowChanged As ShippingWebPairRowChangeEventHandler

			Public Event ShippingWebPairRowDeleting As ShippingWebPairRowChangeEventHandler

			Public Event ShippingWebPairRowDeleted As ShippingWebPairRowChangeEventHandler

		End Class
#End Region	' DataTable Helper Class

	End Class
