' Loads rows of the RRTouch_LocalLayout table into typed ADO.NET containers: a whole dataset, a
' data table, or just the first row returned. Every method issues the same eight-column SELECT and
' differs only in how it narrows and orders the result: no filter, an equality filter, a LIKE
' filter for string values, and caller-supplied ORDER BY text. Filters come from the SqlParameter
' objects passed in, so each parameter both names a column and carries its value. All methods
' except GetRecordLike run on the caller's connection inside the caller's transaction. Every
' failure other than a thread abort comes back as an ApplicationException wrapping the original
' error.
Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Configuration

Partial Friend NotInheritable Class clsDbRRTouch_LocalLayout

	'****************************************************************
	'* Class:      clsDbRRTouch_LocalLayout.vb
	'*
	'* Purpose:    Reads/writes columns from the table "dbo.RRTouch_LocalLayout"
	'*
	'* Date/Time:  2/07/2014 3:47:19 AM
	'*
	'* CodeSmith template file: DbClass.cst
	'*
	'* Note:       This file is auto-generated via template.
	'*             Do not make changes to this file.
	'*
	'****************************************************************

	#Region " FillDataset "

	''' <summary>
	''' Create a dataset with the primary key
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_LocalLayout
		Try
			' Each entry becomes one "[Column] op @Param" condition, and the conditions are later
			' joined with AND, so a row must satisfy all of them.
			Dim astrFilter As New List(Of String)
			Dim strSQL As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LocalLayout]"

			For Each spParam As SqlParameter In aspParams
				' The "@" check runs inside the Try, so a badly named parameter surfaces as the
				' outer ApplicationException, and its inner exception carries this message.
				If (spParam.ParameterName.StartsWith("@") = False) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Only values whose runtime type is String use LIKE; a parameter holding DBNull,
				' Nothing or a number falls to the equality branch. With LIKE the caller can put
				' wildcards in the value itself, so "@Name" with value "Lobby%" yields "[Name]
				' LIKE @Name" and matches every name starting with Lobby.
				If (TypeOf spParam.Value Is String) Then
					astrFilter.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] LIKE " & spParam.ParameterName)
				Else
					' Trim removes every leading and trailing "@", so "@Id" becomes the column
					' "[Id]" and the condition reads "[Id] = @Id"; the parameter name must
					' therefore equal a column name apart from the prefix.
					astrFilter.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
				End If
			Next

			' With no parameters the list stays empty and no WHERE clause is added, so the query
			' returns the whole table. Two parameters "@Id" = 5 and "@Name" = "A%" give " WHERE
			' [Id] = @Id AND [Name] LIKE @Name".
			If (astrFilter.Count > 0) Then
				strSQL &= " WHERE " & Join(astrFilter.ToArray(), " AND ")
			End If

			Using scCommand As New SqlCommand(strSQL, scConnection)
				' The timeout is in seconds; a query running longer than 15 seconds fails and is
				' rewrapped by the general Catch below.
				scCommand.CommandTimeout = 15

				' The values reach the server only through this parameter collection, never
				' through the SQL text. A SqlParameter can belong to just one collection at a
				' time, so the passed objects are taken over by this command.
				scCommand.Parameters.AddRange(aspParams)

				Using sdaAdapter As New SqlDataAdapter(scCommand)
					Dim dsRRTouch_LocalLayout As New clsDsRRTouch_LocalLayout

					' Fill opens the connection if it is closed and closes it again afterward, and
					' it leaves an already open connection open. The rows go to the dataset table
					' named "RRTouch_LocalLayout".
					sdaAdapter.Fill(dsRRTouch_LocalLayout, "RRTouch_LocalLayout")

					Return dsRRTouch_LocalLayout
				End Using

			End Using

		Catch ex As Threading.ThreadAbortException
			' A thread abort is rethrown unchanged so that it is not turned into the
			' ApplicationException below.
			Throw

		Catch ex As Exception
			' The original exception is kept as InnerException and its message is appended, so
			' callers can still inspect the database error behind the wrapper.
			Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetRecord: Error retrieving data from table ""RRTouch_LocalLayout"": " & ex.Message, ex)
		End Try
	End Function

	#End Region

	#Region " FillDataRow "

	''' <summary>
	''' Create a data row with all columns
	''' </summary>
	Friend Overloads Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbRRTouch_LocalLayout.clsDrRRTouch_LocalLayout
		' Stays Nothing unless the query returns at least one row, which is how callers detect an
		' empty result.
		Dim drRRTouch_LocalLayout As clsDbRRTouch_LocalLayout.clsDrRRTouch_LocalLayout = Nothing

		Try
			Dim strSQL As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LocalLayout]"

				' Passing the transaction lets the read run inside a transaction already open on
				' this connection. When the connection has a pending local transaction, SqlClient
				' refuses a command whose transaction is not set to it; Nothing is accepted when
				' no transaction is active.
				Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
					scCommand.CommandTimeout = 15

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						 Using dtRRTouch_LocalLayout = New clsDbRRTouch_LocalLayout.clsDtRRTouch_LocalLayout
							sdaAdapter.Fill(dtRRTouch_LocalLayout)

						    ' With no WHERE or ORDER BY clause, the row kept is whichever the
						    ' server sends first, so this overload suits a table expected to hold
						    ' a single row.
						    If (dtRRTouch_LocalLayout.Rows.Count > 0) Then
							    ' The cast depends on the typed table producing rows of the typed
							    ' row class; if it did not, the InvalidCastException would be
							    ' wrapped like any other failure.
							    drRRTouch_LocalLayout = DirectCast(dtRRTouch_LocalLayout.Rows(0), clsDbRRTouch_LocalLayout.clsDrRRTouch_LocalLayout)
						    End If
						End Using
					End Using

				End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataRow: Error retrieving data from table ""RRTouch_LocalLayout"": " & ex.Message, ex)
		End Try

		Return drRRTouch_LocalLayout
	End Function

	#End Region

	#Region " FillDataRow "

	''' <summary>
	''' Fill a data row via dynamic SQL
	''' </summary>
	Friend Overloads Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbRRTouch_LocalLayout.clsDrRRTouch_LocalLayout
		Dim drRRTouch_LocalLayout As clsDbRRTouch_LocalLayout.clsDrRRTouch_LocalLayout = Nothing

		Try
			Dim astrFilter As New List(Of String)
			Dim strSQL As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LocalLayout]"

			For Each spParam As SqlParameter In aspParams
				If (spParam.ParameterName.StartsWith("@") = False) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Here every parameter becomes an equality test, so a string value containing "%"
				' is compared literally rather than as a wildcard.
				astrFilter.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
			Next

			If (astrFilter.Count > 0) Then
				strSQL &= " WHERE " & Join(astrFilter.ToArray(), " AND ")
			End If

				Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
					scCommand.CommandTimeout = 15

					scCommand.Parameters.AddRange(aspParams)

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						 Using dtRRTouch_LocalLayout = New clsDbRRTouch_LocalLayout.clsDtRRTouch_LocalLayout
							sdaAdapter.Fill(dtRRTouch_LocalLayout)

						    If (dtRRTouch_LocalLayout.Rows.Count > 0) Then
							    ' When several rows match, only the first is returned and the
							    ' others are not reported to the caller.
							    drRRTouch_LocalLayout = DirectCast(dtRRTouch_LocalLayout.Rows(0), clsDbRRTouch_LocalLayout.clsDrRRTouch_LocalLayout)
						    End If
						End Using
					End Using

				End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataRow: Error retrieving data from table ""RRTouch_LocalLayout"": " & ex.Message, ex)
		End Try

		Return drRRTouch_LocalLayout
	End Function

	#End Region

	#Region " FillDataRowLike "

	''' <summary>
	''' Fill a data row via dynamic SQL.  The dynamic SQL builds the filter via LIKE statements for
	''' string parameters and = statements for all other parameter types
	''' </summary>
	Friend Overloads Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbRRTouch_LocalLayout.clsDrRRTouch_LocalLayout
		Dim drRRTouch_LocalLayout As clsDbRRTouch_LocalLayout.clsDrRRTouch_LocalLayout = Nothing

		Try
			Dim astrFilter As New List(Of String)
			Dim strSQL As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LocalLayout]"

			For Each spParam As SqlParameter In aspParams
				If (spParam.ParameterName.StartsWith("@") = False) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Same rule as GetRecordLike: string values use LIKE and every other value uses
				' "=", so a single call can mix pattern and exact matches.
				If (TypeOf spParam.Value Is String) Then
					astrFilter.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] LIKE " & spParam.ParameterName)
				Else
					astrFilter.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
				End If
			Next

			If (astrFilter.Count > 0) Then
				strSQL &= " WHERE " & Join(astrFilter.ToArray(), " AND ")
			End If

				Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
					scCommand.CommandTimeout = 15

					scCommand.Parameters.AddRange(aspParams)

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						 Using dtRRTouch_LocalLayout = New clsDbRRTouch_LocalLayout.clsDtRRTouch_LocalLayout
							sdaAdapter.Fill(dtRRTouch_LocalLayout)

						    If (dtRRTouch_LocalLayout.Rows.Count > 0) Then
							    drRRTouch_LocalLayout = DirectCast(dtRRTouch_LocalLayout.Rows(0), clsDbRRTouch_LocalLayout.clsDrRRTouch_LocalLayout)
						    End If
						End Using
					End Using

				End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataRow: Error retrieving data from table ""RRTouch_LocalLayout"": " & ex.Message, ex)
		End Try

		Return drRRTouch_LocalLayout
	End Function

	#End Region

	#Region " FillDataTable "

	''' <summary>
	'''  Create a data table with all columns
	''' </summary>
	Friend Overloads Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbRRTouch_LocalLayout.clsDtRRTouch_LocalLayout
		Try
			Dim strSQL As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LocalLayout]"

				Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
					scCommand.CommandTimeout = 15

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						' The table is created and filled inside the adapter's Using block, and
						' the Return still disposes the adapter and command before the caller
						' receives the table.
						Dim dtRRTouch_LocalLayout As New clsDbRRTouch_LocalLayout.clsDtRRTouch_LocalLayout
						sdaAdapter.Fill(dtRRTouch_LocalLayout)
						Return dtRRTouch_LocalLayout
					End Using

				End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataTable: Error retrieving data from table ""RRTouch_LocalLayout"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	'''  Create and sort a data table with all columns
	''' </summary>
	Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbRRTouch_LocalLayout.clsDtRRTouch_LocalLayout
		Try
			' strOrderBy is appended verbatim, so it must be valid ORDER BY text such as "[Name]
			' DESC, [Id]". An empty string leaves "ORDER BY " with nothing after it, which the
			' server rejects, and the caller receives the wrapped ApplicationException.
			Dim strSQL As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LocalLayout] ORDER BY " & strOrderBy

				Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
					scCommand.CommandTimeout = 15

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						Dim dtRRTouch_LocalLayout As New clsDbRRTouch_LocalLayout.clsDtRRTouch_LocalLayout
						sdaAdapter.Fill(dtRRTouch_LocalLayout)
						Return dtRRTouch_LocalLayout
					End Using

				End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataTable: Error retrieving data from table ""RRTouch_LocalLayout"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	'''  Create a data table via dynamic SQL
	''' </summary>
	Friend Overloads Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbRRTouch_LocalLayout.clsDtRRTouch_LocalLayout
		Try
			Dim astrFilter As New List(Of String)
			Dim strSQL As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LocalLayout]"

			For Each spParam As SqlParameter In aspParams
				If (spParam.ParameterName.StartsWith("@") = False) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Filtering here uses equality only, as in the parameterized GetDataRow, and an
				' empty parameter list returns every row.
				astrFilter.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
			Next

			If (astrFilter.Count > 0) Then
				strSQL &= " WHERE " & Join(astrFilter.ToArray(), " AND ")
			End If

				Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
					scCommand.CommandTimeout = 15

					scCommand.Parameters.AddRange(aspParams)

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						Dim dtRRTouch_LocalLayout As New clsDbRRTouch_LocalLayout.clsDtRRTouch_LocalLayout
						sdaAdapter.Fill(dtRRTouch_LocalLayout)
						Return dtRRTouch_LocalLayout
					End Using

				End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataTable: Error retrieving data from table ""RRTouch_LocalLayout"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	'''  Create and sort a data table via dynamic SQL
	''' </summary>
	Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbRRTouch_LocalLayout.clsDtRRTouch_LocalLayout
		Try
			Dim astrFilter As New List(Of String)
			Dim strSQL As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LocalLayout]"

			For Each spParam As SqlParameter In aspParams
				If (spParam.ParameterName.StartsWith("@") = False) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				astrFilter.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
			Next

			If (astrFilter.Count > 0) Then
				strSQL &= " WHERE " & Join(astrFilter.ToArray(), " AND ")
			End If

			' The sort is appended after the optional WHERE clause because SQL requires ORDER BY
			' to follow the filter; with no parameters the text becomes "... FROM
			' [RRTouch_LocalLayout] ORDER BY " followed by strOrderBy.
			strSQL &= " ORDER BY " & strOrderBy

				Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
					scCommand.CommandTimeout = 15

					scCommand.Parameters.AddRange(aspParams)

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						Dim dtRRTouch_LocalLayout As New clsDbRRTouch_LocalLayout.clsDtRRTouch_LocalLayout
						sdaAdapter.Fill(dtRRTouch_LocalLayout)
						Return dtRRTouch_LocalLayout
					End Using

				End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataTable: Error retrieving data from table ""RRTouch_LocalLayout"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	'''  Create a data table via dynamic SQL.  The dynamic SQL builds the filter via LIKE statements for
	'''  string parameters and = statements for all other parameter types
	''' </summary>
	Friend Overloads Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbRRTouch_LocalLayout.clsDtRRTouch_LocalLayout
		Try
			Dim astrFilter As New List(Of String)
			Dim strSQL As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LocalLayout]"

			For Each spParam As SqlParameter In aspParams
				If (spParam.ParameterName.StartsWith("@") = False) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Same LIKE-versus-equality choice as GetRecordLike, but the result is a data
				' table and the query joins the caller's transaction.
				If (TypeOf spParam.Value Is String) Then
					astrFilter.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] LIKE " & spParam.ParameterName)
				Else
					astrFilter.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
				End If
			Next

			If (astrFilter.Count > 0) Then
				strSQL &= " WHERE " & Join(astrFilter.ToArray(), " AND ")
			End If

				Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
					scCommand.CommandTimeout = 15

					scCommand.Parameters.AddRange(aspParams)

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						Dim dtRRTouch_LocalLayout As New clsDbRRTouch_LocalLayout.clsDtRRTouch_LocalLayout
						sdaAdapter.Fill(dtRRTouch_LocalLayout)
						Return dtRRTouch_LocalLayout
					End Using

				End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataTable: Error retrieving data from table ""RRTouch_LocalLayout"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	'''  Create a data table via dynamic SQL.  The dynamic SQL builds the filter via LIKE statements for
	'''  string parameters and = statements for all other parameter types
	''' </summary>
	Friend Overloads Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbRRTouch_LocalLayout.clsDtRRTouch_LocalLayout
		Try
			Dim astrFilter As New List(Of String)
			Dim strSQL As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LocalLayout]"

			For Each spParam As SqlParameter In aspParams
				If (spParam.ParameterName.StartsWith("@") = False) Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				If (TypeOf spParam.Value Is String) Then
					astrFilter.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] LIKE " & spParam.ParameterName)
				Else
					astrFilter.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
				End If
			Next

			If (astrFilter.Count > 0) Then
				strSQL &= " WHERE " & Join(astrFilter.ToArray(), " AND ")
			End If

			' The sort follows the mixed LIKE and "=" filter, so rows are first matched by pattern
			' or value and then ordered by the caller's expression.
			strSQL &= " ORDER BY " & strOrderBy

				Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
					scCommand.CommandTimeout = 15

					scCommand.Parameters.AddRange(aspParams)

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						Dim dtRRTouch_LocalLayout As New clsDbRRTouch_LocalLayout.clsDtRRTouch_LocalLayout
						sdaAdapter.Fill(dtRRTouch_LocalLayout)
						Return dtRRTouch_LocalLayout
					End Using

				End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataTable: Error retrieving data from table ""RRTouch_LocalLayout"": " & ex.Message, ex)
		End Try
	End Function

	#End Region

	#Region " FillDataSet "

	''' <summary>
	'''  Create a dataset with all columns
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsRRTouch_LocalLayout
		Try
			' Same full-table query as GetDataTable, but the rows are delivered inside a typed
			' dataset.
			Dim strSQL As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LocalLayout]"

				Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
					scCommand.CommandTimeout = 15

					Using sdaAdapter As New SqlDataAdapter(scCommand)
						Dim dsRRTouch_LocalLayout As New clsDsRRTouch_LocalLayout

						' The table name argument routes the rows into the dataset's
						' "RRTouch_LocalLayout" table rather than a table with a default name.
						sdaAdapter.Fill(dsRRTouch_LocalLayout, "RRTouch_LocalLayout")

						Return dsRRTouch_LocalLayout
					End Using

				End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataSet: Error retrieving data from table ""RRTouch_LocalLayout"": " & ex.Message, ex)
		End Try
	End Function

	#End Region

End Class
