' Reads rows of the Schedule table (ID, HQID, Description, Increment, DBTimeStamp) into the typed
' containers clsDsSchedule, clsDtSchedule and clsDrSchedule. Each function builds a SELECT
' statement and may narrow it by an ID, or by a WHERE clause built from the names of the
' SqlParameter objects it is given. It runs the statement through a SqlDataAdapter with a
' 15-second command timeout and returns a filled data set, a table, or the first matching row.
' Overloads that take a SqlTransaction enlist their command in it, so they can read rows written
' earlier in that transaction. The caller supplies the connection; Fill opens a closed one for the
' duration of the call.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSchedule

#Region " Select Functions "

	''' <summary>
	''' Returns a data set holding the rows whose ID equals intID, sorted by strOrderBy. strOrderBy
	''' is appended to the statement unchanged, so it must be valid ORDER BY text such as
	''' "[Description] DESC". An empty string leaves a bare "ORDER BY", which the server rejects;
	''' that error reaches the caller as an ApplicationException.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsSchedule

    Try
      Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp]" & " FROM [Schedule] WHERE [ID] = @ID" _
       & " ORDER BY " & strOrderBy

      Using cmdSelect As New SqlCommand(strSQL, scConnection)

        cmdSelect.CommandTimeout = 15

        ' AddWithValue infers an Int parameter type from the Integer argument.
        cmdSelect.Parameters.AddWithValue("@ID", intID)

        Using daTable As New SqlDataAdapter(cmdSelect)

          Dim dsData As New clsDsSchedule

          ' The table name "Schedule" makes the adapter fill the typed table of that name inside
          ' clsDsSchedule, rather than a new table named "Table".
          daTable.Fill(dsData, "Schedule")

          Return dsData

        End Using

      End Using

    Catch exThread As System.Threading.ThreadAbortException
      ' A thread abort is rethrown as it is, so it is not wrapped into an ApplicationException
      ' like other errors.
      Throw

    Catch ex As Exception
      ' The original exception is kept as the inner exception, so SqlException details such as a
      ' timeout remain available to callers.
      Throw New ApplicationException("clsDbSchedule.GetDataSet: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

    End Try

  End Function

	''' <summary>
	''' Fetches the rows with a given ID into a data set without a transaction. Under SqlClient, the
	''' command fails if the connection has a pending local transaction, so use a transaction
	''' overload in that case.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsSchedule

		Try
			Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule] WHERE [ID] = @ID"

			Using cmdSelect As New SqlCommand(strSQL, scConnection)

				cmdSelect.CommandTimeout = 15

				cmdSelect.Parameters.AddWithValue("@ID", intID)

				Using daTable As New SqlDataAdapter(cmdSelect)

					Dim dsData As New clsDsSchedule

					daTable.Fill(dsData, "Schedule")

					Return dsData

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbSchedule.GetRecord: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

		End Try

	End Function


	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsSchedule

		Try
			Dim aryWhere As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule]"

			For Each spParam As SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					' This exception is raised inside the Try block, so the catch below wraps it
					' again with the GetRecord prefix.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Trim removes "@" from both ends of the name, and the remainder is used as the
				' column name. A parameter must therefore be named after an existing Schedule
				' column, or the server reports an invalid column.
				aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' When no parameters are passed, no WHERE clause is added and every row is selected.
			If aryWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")
			End If

			Using cmdSelect As New SqlCommand(strSQL, scConnection)

				cmdSelect.CommandTimeout = 15

				' The SqlParameter objects become members of this command's collection, so a
				' caller should pass new instances on each call rather than reuse ones already
				' added to another command.
				cmdSelect.Parameters.AddRange(aspParams)

				Using daTable As New SqlDataAdapter(cmdSelect)

					Dim dsData As New clsDsSchedule

					daTable.Fill(dsData, "Schedule")

					Return dsData

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbSchedule.GetRecord: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

		End Try

	End Function

	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsSchedule

		Try
			Dim aryWhere As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp] FROM [Schedule]"

			For Each spParam As SqlParameter In aspParams
				If spParam.ParameterName.StartsWith("@") = False Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Only a value whose runtime type is String gets LIKE. Numbers, dates, Nothing and
				' DBNull all fall through to "=".
				If TypeOf spParam.Value Is String Then
					aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If aryWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")
			End If

			Using cmdSelect As New SqlCommand(strSQL, scConnection)

				cmdSelect.CommandTimeout = 15

				cmdSelect.Parameters.AddRange(aspParams)

				Using daTable As New SqlDataAdapter(cmdSelect)

					Dim dsData As New clsDsSchedule

					daTable.Fill(dsData, "Schedule")

					Return dsData

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbSchedule.GetRecord: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

		End Try

	End Function


	''' <summary>
	''' Returns the first row the server sends for an unfiltered SELECT of the whole table, or
	''' Nothing when the table is empty. No ORDER BY is given, so which row comes first is not
	''' fixed.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrSchedule

		' Starting from Nothing means an empty result returns Nothing instead of raising an error.
		GetDataRow = Nothing

		Try

			Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp]" _
			 & " FROM [Schedule]"

			' stTransaction must be the transaction active on scConnection, or Nothing when there
			' is none.
			Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

				cmdSelect.CommandTimeout = 15

				Using daTable As New SqlDataAdapter(cmdSelect)

					Using dtData As New clsDtSchedule
						daTable.Fill(dtData)
						If dtData.Rows.Count > 0 Then
							' The typed table creates its rows as clsDrSchedule, which is what
							' allows DirectCast here. Any rows after the first are discarded.
							GetDataRow = DirectCast(dtData.Rows(0), clsDrSchedule)
						End If
					End Using

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbSchedule.GetDataRow: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Applies the same equality WHERE construction as the filtered GetRecord, within the given
	''' transaction, and returns only the first matching row. It returns Nothing when no row
	''' matches.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrSchedule

		GetDataRow = Nothing

		Try
			Dim aryWhere As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp]" _
			 & " FROM [Schedule]"

			For Each spParam As SqlParameter In aspParams
				' Any name without a leading "@" stops the call before the statement is sent. The
				' outer catch then wraps this error into the GetDataRow ApplicationException.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If aryWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")
			End If

			Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

				cmdSelect.CommandTimeout = 15

				cmdSelect.Parameters.AddRange(aspParams)

				Using daTable As New SqlDataAdapter(cmdSelect)

					Using dtData As New clsDtSchedule
						daTable.Fill(dtData)
						If dtData.Rows.Count > 0 Then
							GetDataRow = DirectCast(dtData.Rows(0), clsDrSchedule)
						End If
					End Using

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbSchedule.GetDataRow: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Returns the first row of a filter in which string parameters use LIKE and all other
	''' parameters use "=", as in GetRecordLike. It returns Nothing when nothing matches.
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrSchedule

		GetDataRowLike = Nothing

		Try
			Dim aryWhere As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp]" _
			 & " FROM [Schedule]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' For example, @Description="A%" selects rows whose Description starts with A, and
				' @HQID=2 requires HQID to equal 2 exactly.
				If TypeOf spParam.Value Is String Then
					aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If aryWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")
			End If

			Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

				cmdSelect.CommandTimeout = 15

				cmdSelect.Parameters.AddRange(aspParams)

				Using daTable As New SqlDataAdapter(cmdSelect)

					Using dtData As New clsDtSchedule
						daTable.Fill(dtData)
						If dtData.Rows.Count > 0 Then
							GetDataRowLike = DirectCast(dtData.Rows(0), clsDrSchedule)
						End If
					End Using

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbSchedule.GetDataRow: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Reads the rows whose ID equals intID inside the given transaction and returns the first of
	''' them, or Nothing.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrSchedule

		GetDataRow = Nothing

		Try

			Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp]" _
			 & " FROM [Schedule] WHERE [ID] = @ID"


			Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

				cmdSelect.CommandTimeout = 15

				' The ID is bound as a parameter, so the statement text stays the same for every
				' intID.
				cmdSelect.Parameters.AddWithValue("@ID", intID)

				Using daTable As New SqlDataAdapter(cmdSelect)

					Using dtData As New clsDtSchedule
						daTable.Fill(dtData)
						If dtData.Rows.Count > 0 Then
							GetDataRow = DirectCast(dtData.Rows(0), clsDrSchedule)
						End If
					End Using

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbSchedule.GetDataRow: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Returns every Schedule row as a typed table in the given transaction. An empty table yields
	''' a table with zero rows, not Nothing.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtSchedule

    Try

      Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp]" _
       & " FROM [Schedule]"

      Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15

        Using daTable As New SqlDataAdapter(cmdSelect)

          Dim dtData As New clsDtSchedule

          daTable.Fill(dtData)

          Return dtData

        End Using

      End Using

    Catch exThread As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbSchedule.GetDataTable: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

    End Try

  End Function

  ''' <summary>
  ''' Returns all rows sorted by strOrderBy, which is appended verbatim, for example "[Increment],
  ''' [ID]".
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtSchedule

    Try

      Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp]" _
       & " FROM [Schedule]" _
       & " ORDER BY " & strOrderBy

      Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15

        Using daTable As New SqlDataAdapter(cmdSelect)

          Dim dtData As New clsDtSchedule

          daTable.Fill(dtData)

          Return dtData

        End Using

      End Using

    Catch exThread As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbSchedule.GetDataTable: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

    End Try

  End Function

	''' <summary>
	''' Returns every row that matches all equality filters derived from the parameter names. No
	''' parameters means the full table.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtSchedule

		Try
			Dim aryWhere As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp]" _
			 & " FROM [Schedule]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If aryWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")
			End If

			Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

				cmdSelect.CommandTimeout = 15

				cmdSelect.Parameters.AddRange(aspParams)

				Using daTable As New SqlDataAdapter(cmdSelect)

					Dim dtData As New clsDtSchedule

					daTable.Fill(dtData)

					Return dtData

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbSchedule.GetDataTable: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

		End Try

	End Function

  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtSchedule

    Try
      Dim aryWhere As New List(Of String)

      Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp]" _
       & " FROM [Schedule]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If aryWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")
      End If

      ' ORDER BY is appended only after the WHERE clause has been added, because SQL requires
      ' WHERE to come first. Doing these two steps in the other order would produce invalid SQL.
      strSQL &= " ORDER BY " & strOrderBy

      Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15

        cmdSelect.Parameters.AddRange(aspParams)

        Using daTable As New SqlDataAdapter(cmdSelect)

          Dim dtData As New clsDtSchedule

          daTable.Fill(dtData)

          Return dtData

        End Using

      End Using

    Catch exThread As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbSchedule.GetDataTable: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

    End Try

  End Function

	''' <summary>
	''' Returns all rows matching the mixed LIKE and equality filter, in server order. Callers
	''' include any wildcards in the string values themselves; values without wildcards behave like
	''' an exact match.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtSchedule

		Try
			Dim aryWhere As New List(Of String)

			Dim strSQL As String = "SELECT [ID], [HQID], [Description], [Increment], [DBTimeStamp]" _
			 & " FROM [Schedule]"

			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The choice between LIKE and "=" is made on each parameter's Value at the moment
				' the statement is built, so that Value must be set before the call.
				If TypeOf spParam.Value Is String Then
					aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If aryWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")
			End If

			Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)

				cmdSelect.CommandTimeout = 15

				cmdSelect.Parameters.AddRange(aspParams)

				Using daTable As New SqlDataAdapter(cmdSelect)

					Dim dtData As New clsDtSchedule

					daTable.Fill(dtData)

					Return dtData

				End Using

			End Using

		Catch exThread As System.Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbSchedule.GetDataTable: Error retrieving data from table ""Schedule"": " & ex.Message, ex)

		End Try

	End Function

#End Region

End Class
