' Reads rows of the Macro table (ID, RegisterID, Caption, AssignmentNumber, DBTimeStamp) into the
' typed classes clsDrMacro, clsDtMacro and clsDsMacro. Each method builds its own SELECT text and
' opens a new SqlConnection from Settings.RmsConnectionString. It then fills the result through a
' SqlDataAdapter with a 15-second command timeout and returns it, so no state is shared between
' calls. The ParamArray overloads turn each SqlParameter into a WHERE term named after the
' parameter, joined with AND, and the Sort overloads append the caller's ORDER BY text. Any
' failure other than a thread abort is rethrown as ApplicationException, with the original kept as
' the inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbMacro

#Region "Get Data Row Methods"

	''' <summary>
	''' Returns the first row whose ID equals intID, or Nothing when no row matches; the row comes
	''' from the clsDtMacro filled here.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrMacro

		' Stays Nothing when the query returns no rows, which is how callers see an unknown ID.
		Dim drMacro As clsDrMacro = Nothing

		Try

			' The ID is sent as the @ID parameter rather than concatenated into the SQL text.
			Dim strSQL As String = "SELECT [ID]" & _
				", [RegisterID]" & _
				", [Caption]" & _
				", [AssignmentNumber]" & _
				", [DBTimeStamp] FROM [Macro]" & _
				" WHERE [ID] = @ID"

			Using conDB As New SqlConnection(Settings.RmsConnectionString)
				conDB.Open()

				Using cmdDB As New SqlCommand(strSQL, conDB)
					' CommandTimeout is in seconds; a query running longer raises an exception
					' that the general catch below rewraps.
					cmdDB.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
					' as an int.
					cmdDB.Parameters.AddWithValue("@ID", intID)

					Using sdaDB As New SqlDataAdapter(cmdDB)
						Using dtMacro As New clsDtMacro
							sdaDB.Fill(dtMacro)

							' The DirectCast relies on clsDtMacro holding clsDrMacro rows; only
							' row 0 is taken, so if several rows shared an ID the others would be
							' ignored.
							If dtMacro.Rows.Count > 0 Then drMacro = DirectCast(dtMacro.Rows(0), clsDbMacro.clsDrMacro)
						End Using
					End Using
				End Using
				conDB.Close()
			End Using

		Catch tae As System.Threading.ThreadAbortException
			' Rethrown as is, so a thread abort is not wrapped into an ApplicationException by the
			' general catch below.
			Throw
		Catch ex As Exception
			' Connection, SQL and cast failures all end here; the method name and table are
			' prefixed to the message and the original exception becomes InnerException.
			Throw New ApplicationException("clsDbMacro.GetDataRow: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

		Return drMacro

	End Function

#End Region

#Region "Get Data Table Methods"

	''' <summary>
	''' Returns every row of Macro, unfiltered and in whatever order the server gives; an empty
	''' table yields an empty clsDtMacro, not Nothing.
	''' </summary>
	Friend Shared Function GetDataTable() As clsDtMacro

		Try
			Dim strSQL As String = "SELECT [ID]" & _
				", [RegisterID]" & _
				", [Caption]" & _
				", [AssignmentNumber]" & _
				", [DBTimeStamp] FROM [Macro]"

			Using conDB As New SqlConnection(Settings.RmsConnectionString)
				conDB.Open()
				Using cmdDB As New SqlCommand(strSQL, conDB)
					cmdDB.CommandTimeout = 15
					Using sdaDB As New SqlDataAdapter(cmdDB)

						' Unlike in GetDataRow, the table is not in a Using block, because it is
						' handed to the caller, who then owns it.
						Dim dtMacro As New clsDtMacro
						sdaDB.Fill(dtMacro)

						' Returning from inside the Using blocks still disposes the adapter,
						' command and connection as control leaves each block.
						Return dtMacro

					End Using
				End Using
				conDB.Close()
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataTable: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' strOrderBy is placed verbatim after ORDER BY, so it must be a valid T-SQL sort list such as
	''' "[Caption] DESC"; an empty string gives invalid SQL and surfaces as ApplicationException.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtMacro

		Try
			Dim strSQL As String = "SELECT [ID]" & _
				", [RegisterID]" & _
				", [Caption]" & _
				", [AssignmentNumber]" & _
				", [DBTimeStamp] FROM [Macro]" & _
				" ORDER BY " & strOrderBy

			Using conDB As New SqlConnection(Settings.RmsConnectionString)
				conDB.Open()
				Using cmdDB As New SqlCommand(strSQL, conDB)
					cmdDB.CommandTimeout = 15
					Using sdaDB As New SqlDataAdapter(cmdDB)

						Dim dtMacro As New clsDtMacro
						sdaDB.Fill(dtMacro)

						Return dtMacro

					End Using
				End Using
				conDB.Close()
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataTable: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

	Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtMacro

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID]" & _
				", [RegisterID]" & _
				", [Caption]" & _
				", [AssignmentNumber]" & _
				", [DBTimeStamp] FROM [Macro]"

			For Each spParam As SqlParameter In aspParams
				' The name must start with "@" because it serves both as the SQL placeholder and,
				' once trimmed, as the column name.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Trim("@"c) strips '@' characters from both ends, so "@Caption" yields the column
				' "[Caption]".
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			' Join joins the terms with " AND ", giving, for example, "WHERE [ID] = @ID AND
			' [Caption] = @Caption".
			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using conDB As New SqlConnection(Settings.RmsConnectionString)
				conDB.Open()
				Using cmdDB As New SqlCommand(strSQL, conDB)
					cmdDB.CommandTimeout = 15
					' A SqlParameter can belong to only one SqlParameterCollection at a time, so
					' callers must pass new parameter objects on each call rather than reuse them.
					cmdDB.Parameters.AddRange(aspParams)

					Using sdaDB As New SqlDataAdapter(cmdDB)

						Dim dtMacro As New clsDtMacro
						sdaDB.Fill(dtMacro)

						Return dtMacro

					End Using

				End Using
				conDB.Close()
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataTable: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Applies the same equality filter as the ParamArray GetDataTable, then sorts by strOrderBy;
	''' the sort string comes first because a ParamArray must be the last parameter.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtMacro

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID]" & _
				", [RegisterID]" & _
				", [Caption]" & _
				", [AssignmentNumber]" & _
				", [DBTimeStamp] FROM [Macro]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			' ORDER BY must follow WHERE in T-SQL, so it is appended only after the filter has
			' been added.
			strSQL &= " ORDER BY " & strOrderBy

			Using conDB As New SqlConnection(Settings.RmsConnectionString)
				conDB.Open()
				Using cmdDB As New SqlCommand(strSQL, conDB)
					cmdDB.CommandTimeout = 15
					cmdDB.Parameters.AddRange(aspParams)

					Using sdaDB As New SqlDataAdapter(cmdDB)

						Dim dtMacro As New clsDtMacro
						sdaDB.Fill(dtMacro)

						Return dtMacro

					End Using

				End Using
				conDB.Close()
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataTable: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtMacro

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID]" & _
				", [RegisterID]" & _
				", [Caption]" & _
				", [AssignmentNumber]" & _
				", [DBTimeStamp] FROM [Macro]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Only String values take the LIKE branch; Nothing, DBNull and numeric values fall
				' through to "=".
				If TypeOf (spParam.Value) Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using conDB As New SqlConnection(Settings.RmsConnectionString)
				conDB.Open()
				Using cmdDB As New SqlCommand(strSQL, conDB)
					cmdDB.CommandTimeout = 15
					cmdDB.Parameters.AddRange(aspParams)

					Using sdaDB As New SqlDataAdapter(cmdDB)

						Dim dtMacro As New clsDtMacro
						sdaDB.Fill(dtMacro)

						Return dtMacro

					End Using

				End Using
				conDB.Close()
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataTable: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Combines GetDataTableLike's mixed LIKE and "=" filter with a trailing ORDER BY strOrderBy,
	''' which follows the same rules as in GetDataTableSort.
	''' </summary>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtMacro

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID]" & _
				", [RegisterID]" & _
				", [Caption]" & _
				", [AssignmentNumber]" & _
				", [DBTimeStamp] FROM [Macro]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf (spParam.Value) Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			' Appended after the WHERE clause for the same T-SQL ordering reason as in
			' GetDataTableSort.
			strSQL &= " ORDER BY " & strOrderBy

			Using conDB As New SqlConnection(Settings.RmsConnectionString)
				conDB.Open()
				Using cmdDB As New SqlCommand(strSQL, conDB)
					cmdDB.CommandTimeout = 15
					cmdDB.Parameters.AddRange(aspParams)

					Using sdaDB As New SqlDataAdapter(cmdDB)

						Dim dtMacro As New clsDtMacro
						sdaDB.Fill(dtMacro)

						Return dtMacro

					End Using

				End Using
				conDB.Close()
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataTable: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Runs the same query as GetDataRow but returns the whole clsDtMacro, which is empty when no
	''' row has that ID.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtMacro

		Try

			Dim strSQL As String = "SELECT [ID]" & _
				", [RegisterID]" & _
				", [Caption]" & _
				", [AssignmentNumber]" & _
				", [DBTimeStamp] FROM [Macro]" & _
				" WHERE [ID] = @ID"

			Using conDB As New SqlConnection(Settings.RmsConnectionString)
				conDB.Open()
				Using cmdDB As New SqlCommand(strSQL, conDB)
					cmdDB.CommandTimeout = 15
					cmdDB.Parameters.AddWithValue("@ID", intID)

					Using sdaDB As New SqlDataAdapter(cmdDB)
						Dim dtMacro As New clsDtMacro
						sdaDB.Fill(dtMacro)

						Return dtMacro
					End Using
				End Using
				conDB.Close()
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataTable: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtMacro

		Try

			Dim strSQL As String = "SELECT [ID]" & _
				", [RegisterID]" & _
				", [Caption]" & _
				", [AssignmentNumber]" & _
				", [DBTimeStamp] FROM [Macro]" & _
				" WHERE [ID] = @ID" & _
				" ORDER BY " & strOrderBy

			Using conDB As New SqlConnection(Settings.RmsConnectionString)
				conDB.Open()
				Using cmdDB As New SqlCommand(strSQL, conDB)
					cmdDB.CommandTimeout = 15
					cmdDB.Parameters.AddWithValue("@ID", intID)

					Using sdaDB As New SqlDataAdapter(cmdDB)
						Dim dtMacro As New clsDtMacro
						sdaDB.Fill(dtMacro)

						Return dtMacro
					End Using
				End Using
				conDB.Close()
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataTable: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "Get Data Set Methods"

	''' <summary>
	''' Returns all rows in a new clsDsMacro rather than a bare table, for callers that work with
	''' data sets.
	''' </summary>
	Friend Shared Function GetDataSet() As clsDsMacro

		Try

			Dim strSQL As String = "SELECT [ID]" & _
				", [RegisterID]" & _
				", [Caption]" & _
				", [AssignmentNumber]" & _
				", [DBTimeStamp] FROM [Macro]"

			Using conDB As New SqlConnection(Settings.RmsConnectionString)
				conDB.Open()
				Using cmdDB As New SqlCommand(strSQL, conDB)
					cmdDB.CommandTimeout = 15
					Using sdaDB As New SqlDataAdapter(cmdDB)

						Dim dsMacro As New clsDsMacro
						' Passing "Macro" as the source table name makes Fill put the rows into
						' the data set's table of that name, creating the table if the data set
						' lacks one.
						sdaDB.Fill(dsMacro, "Macro")
						Return dsMacro

					End Using
				End Using
				conDB.Close()
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataSet: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Returns all rows in a data set, sorted by strOrderBy, which is inserted verbatim after ORDER
	''' BY.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsMacro

		Try

			Dim strSQL As String = "SELECT [ID]" & _
				", [RegisterID]" & _
				", [Caption]" & _
				", [AssignmentNumber]" & _
				", [DBTimeStamp] FROM [Macro]" & _
				" ORDER BY " & strOrderBy

			Using conDB As New SqlConnection(Settings.RmsConnectionString)
				conDB.Open()
				Using cmdDB As New SqlCommand(strSQL, conDB)
					cmdDB.CommandTimeout = 15
					Using sdaDB As New SqlDataAdapter(cmdDB)

						Dim dsMacro As New clsDsMacro
						sdaDB.Fill(dsMacro, "Macro")
						Return dsMacro

					End Using
				End Using
				conDB.Close()
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataSet: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsMacro

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID]" & _
				", [RegisterID]" & _
				", [Caption]" & _
				", [AssignmentNumber]" & _
				", [DBTimeStamp] FROM [Macro]"

			' A name without a leading "@" aborts before any connection is opened; the thrown
			' ApplicationException is wrapped again by the catch below.
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

			Using conDB As New SqlConnection(Settings.RmsConnectionString)
				conDB.Open()
				Using cmdDB As New SqlCommand(strSQL, conDB)
					cmdDB.CommandTimeout = 15
					cmdDB.Parameters.AddRange(aspParams)

					Using sdaDB As New SqlDataAdapter(cmdDB)

						Dim dsMacro As New clsDsMacro
						sdaDB.Fill(dsMacro, "Macro")
						Return dsMacro

					End Using

				End Using
				conDB.Close()
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataSet: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Builds the equality filter first, then the ORDER BY, and fills a new clsDsMacro with the
	''' result.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsMacro

		Try
			Dim lstWhere As New List(Of String)
			Dim strSQL As String = "SELECT [ID]" & _
				", [RegisterID]" & _
				", [Caption]" & _
				", [AssignmentNumber]" & _
				", [DBTimeStamp] FROM [Macro]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			strSQL &= " ORDER BY " & strOrderBy

			Using conDB As New SqlConnection(Settings.RmsConnectionString)
				conDB.Open()
				Using cmdDB As New SqlCommand(strSQL, conDB)
					cmdDB.CommandTimeout = 15
					cmdDB.Parameters.AddRange(aspParams)

					Using sdaDB As New SqlDataAdapter(cmdDB)

						Dim dsMacro As New clsDsMacro
						sdaDB.Fill(dsMacro, "Macro")
						' The data set is returned undisposed, so the caller owns it once the
						' Using blocks have closed the connection.
						Return dsMacro

					End Using

				End Using
				conDB.Close()
			End Using

		Catch tae As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbMacro.GetDataSet: Error retrieving data from table ""Macro"": " & ex.Message, ex)
		End Try

	End Function

#End Region

End Class
