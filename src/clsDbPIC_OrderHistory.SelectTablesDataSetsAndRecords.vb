' Reads rows of the PIC_OrderHistory table into strongly typed DataSets or a DataTable, either
' unfiltered, by a single ID, or by caller-supplied SqlParameters. Each query method starts from a
' fixed SELECT of the nine columns and may add a WHERE clause built from its parameters and an
' ORDER BY text. It then opens its own connection from
' modDeclarations.Settings.RmsConnectionString, fills the result through a SqlDataAdapter and
' disposes everything before returning. Caller text that is spliced into SQL is first checked:
' sort text by IsValidOrderBy, and each parameter name by IsValidParameterName, since that name
' without its @ becomes the column. Errors other than thread aborts reach the caller as
' ApplicationException wrapping the original.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPIC_OrderHistory

	''' <summary>
	''' Fills and returns a clsDtPIC_OrderHistory with only records matching
	''' given ID from table "PIC_OrderHistory", sorted by strOrderBy.
	''' </summary>
	''' <param name="strOrderBy">SQL ORDER BY clause (column names to sort on)</param>
	''' <param name="intID">ID</param>
	''' <returns>Strongly-typed DataTable (clsDtPIC_OrderHistory)</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtPIC_OrderHistory

		' Validation sits inside the Try, so an invalid ORDER BY reaches the caller wrapped by the
		' general handler below, with the handler's prefix in front of "Invalid ORDER BY clause:
		' ...".
		Try

			' strOrderBy is concatenated into the SQL as text, not sent as a parameter, so it must
			' pass the column check first; Nothing, an empty string or any unknown column fails.
			If Not IsValidOrderBy(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory] WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15                                         ' 15 secs
					' AddWithValue infers SqlDbType.Int from the Integer argument.
					cmd.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlDataAdapter(cmd)
						' The function's own name serves as the result variable; Fill adds rows
						' directly to this typed DataTable, and zero matches return an empty table
						' rather than Nothing.
						GetDataTableSort = New clsDtPIC_OrderHistory
						da.Fill(GetDataTableSort)
					End Using
				End Using
				' If Fill throws, this Close is skipped, and End Using then disposes and closes
				' the connection instead.
				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Thread aborts are rethrown unchanged so the general handler below does not wrap them
			' in ApplicationException.
			Throw
		Catch ex As Exception
			' Any other failure, such as a connection error, a command timeout, a SQL error or a
			' validation failure, becomes an ApplicationException that carries the original as
			' InnerException and appends its message.
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataTable: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Unfiltered read of the whole table; with no ORDER BY, SQL Server does not guarantee any row
	''' order.
	''' </summary>
	Friend Shared Function GetDataSet() As clsDsPIC_OrderHistory

		Try

			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"

			Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15                                         ' 15 secs
					Using da As New SqlDataAdapter(cmd)
						GetDataSet = New clsDsPIC_OrderHistory
						' The table name maps the single result set onto the DataSet's
						' PIC_OrderHistory table instead of a default table named "Table".
						da.Fill(GetDataSet, "PIC_OrderHistory")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataSet: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Whole-table read sorted by the validated text; for example "DateOut DESC, ID" puts the
	''' newest DateOut first and breaks ties by ID.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsPIC_OrderHistory

		Try

			If Not IsValidOrderBy(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory] ORDER BY " & strOrderBy

			Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15                                         ' 15 secs
					Using da As New SqlDataAdapter(cmd)
						GetDataSetSort = New clsDsPIC_OrderHistory
						da.Fill(GetDataSetSort, "PIC_OrderHistory")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataSet: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Equality filter in which each parameter's name, without the @, names the column it is
	''' compared to, so parameter names must match column names.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderHistory

		Try

			' The where clause is constructed from the list of parameters passed in
			Dim alstSql As New List(Of String)
			' An empty ParamArray skips the loop and leaves the SELECT without a WHERE, so every
			' row comes back; a Nothing element fails on ParameterName and surfaces wrapped as
			' ApplicationException.
			For Each parm As SqlParameter In aspParams
				If Not parm.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
				' Both name checks run before any SQL is built, because the name goes into the
				' statement text as well as being bound.
				If Not IsValidParameterName(parm.ParameterName) Then Throw New ApplicationException("Invalid parameter name. Parameter: " & parm.ParameterName)
				' Trim removes @ from both ends, so "@OrderID" yields "[OrderID] = @OrderID".
				alstSql.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
			Next
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"
			' For example, @OrderID and @Status give " WHERE [OrderID] = @OrderID AND [Status] =
			' @Status".
			If alstSql.Count > 0 Then strSql &= " WHERE " & Join(alstSql.ToArray, " AND ")

			Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15                                         ' 15 secs
					' The caller's SqlParameter objects are attached to this command, and a
					' SqlParameter can belong to only one command's collection, so pass new
					' instances on each call rather than reusing them.
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(cmd)
						GetDataSet = New clsDsPIC_OrderHistory
						da.Fill(GetDataSet, "PIC_OrderHistory")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataSet: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Builds the same equality WHERE as the ParamArray GetDataSet overload, then appends the sort.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderHistory

		Try

			' The where clause is constructed from the list of parameters passed in
			Dim alstSql As New List(Of String)
			For Each parm As SqlParameter In aspParams
				If Not parm.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
				If Not IsValidParameterName(parm.ParameterName) Then Throw New ApplicationException("Invalid parameter name. Parameter: " & parm.ParameterName)
				alstSql.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
			Next
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"
			If alstSql.Count > 0 Then strSql &= " WHERE " & Join(alstSql.ToArray, " AND ")
			' This check comes after the WHERE is built but before the connection opens, so
			' rejected sort text never reaches the server.
			If Not IsValidOrderBy(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			strSql &= " ORDER BY " & strOrderBy

			Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15                                         ' 15 secs
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(cmd)
						GetDataSetSort = New clsDsPIC_OrderHistory
						da.Fill(GetDataSetSort, "PIC_OrderHistory")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataSet: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Pattern variant in which the caller puts wildcards such as % in string values; a string with
	''' no % or _ matches much as = would.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderHistory

		Try

			' The where clause is constructed from the list of parameters passed in
			Dim alstSql As New List(Of String)
			For Each parm As SqlParameter In aspParams
				If Not parm.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
				If Not IsValidParameterName(parm.ParameterName) Then Throw New ApplicationException("Invalid parameter name. Parameter: " & parm.ParameterName)
				' The choice follows the runtime type of Value: "Smith%" gets LIKE and the Integer
				' 5 gets =; Nothing or DBNull is not a String, so it also gets =.
				If TypeOf parm.Value Is String Then
					' strings get LIKE comparison
					alstSql.Add("[" & parm.ParameterName.Trim("@"c) & "] LIKE " & parm.ParameterName)
				Else
					' non-strings get = comparison
					alstSql.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
				End If
			Next
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"
			If alstSql.Count > 0 Then strSql &= " WHERE " & Join(alstSql.ToArray, " AND ")

			Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15                                         ' 15 secs
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(cmd)
						GetDataSetLike = New clsDsPIC_OrderHistory
						da.Fill(GetDataSetLike, "PIC_OrderHistory")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataSet: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Builds the LIKE-for-strings WHERE of GetDataSetLike, then appends the validated ORDER BY.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderHistory

		Try

			' The where clause is constructed from the list of parameters passed in
			Dim alstSql As New List(Of String)
			For Each parm As SqlParameter In aspParams
				If Not parm.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
				If Not IsValidParameterName(parm.ParameterName) Then Throw New ApplicationException("Invalid parameter name. Parameter: " & parm.ParameterName)
				If TypeOf parm.Value Is String Then
					' strings get LIKE comparison
					alstSql.Add("[" & parm.ParameterName.Trim("@"c) & "] LIKE " & parm.ParameterName)
				Else
					' non-strings get = comparison
					alstSql.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
				End If
			Next
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"
			If alstSql.Count > 0 Then strSql &= " WHERE " & Join(alstSql.ToArray, " AND ")
			If Not IsValidOrderBy(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			' For example, a strOrderBy of "Added DESC" adds " ORDER BY Added DESC" after any
			' WHERE.
			strSql &= " ORDER BY " & strOrderBy

			Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15                                         ' 15 secs
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(cmd)
						GetDataSetLikeSort = New clsDsPIC_OrderHistory
						da.Fill(GetDataSetLikeSort, "PIC_OrderHistory")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataSet: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Fills and returns a clsDsPIC_OrderHistory with only records matching
	''' given criteria from table "PIC_OrderHistory".
	''' </summary>
	''' <param name="intID">ID, primary key (type int)</param>
	''' <returns>Strongly-typed DataSet (clsDsPIC_OrderHistory)</returns>
	Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsPIC_OrderHistory

		' The DataSet is returned even when no row has this ID; its table is then empty, not
		' Nothing.
		Try

			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory] WHERE [ID] = @ID"

			Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15                                         ' 15 secs
					cmd.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlDataAdapter(cmd)
						GetDataSet = New clsDsPIC_OrderHistory
						da.Fill(GetDataSet, "PIC_OrderHistory")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataSet: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Combines the ID filter with a sort, and validates the sort text before the SQL string is
	''' built.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsPIC_OrderHistory

		Try

			If Not IsValidOrderBy(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory] WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15                                         ' 15 secs
					cmd.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlDataAdapter(cmd)
						GetDataSetSort = New clsDsPIC_OrderHistory
						da.Fill(GetDataSetSort, "PIC_OrderHistory")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetDataSet: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Runs the same single-ID query as GetDataSet(intID) and also returns the whole DataSet rather
	''' than a row; the row, if any, sits in its PIC_OrderHistory table.
	''' </summary>
	Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsPIC_OrderHistory

		Try

			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory] WHERE [ID] = @ID"

			Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15                                         ' 15 secs
					cmd.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlDataAdapter(cmd)
						GetRecord = New clsDsPIC_OrderHistory
						da.Fill(GetRecord, "PIC_OrderHistory")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetRecord: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Builds the same equality filter as the ParamArray GetDataSet overload; nothing here limits
	''' the result to one row.
	''' </summary>
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderHistory

		Try

			' The where clause is constructed from the list of parameters passed in
			Dim alstSql As New List(Of String)
			For Each parm As SqlParameter In aspParams
				If Not parm.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
				If Not IsValidParameterName(parm.ParameterName) Then Throw New ApplicationException("Invalid parameter name. Parameter: " & parm.ParameterName)
				alstSql.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
			Next
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"
			If alstSql.Count > 0 Then strSql &= " WHERE " & Join(alstSql.ToArray, " AND ")

			Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15                                         ' 15 secs
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(cmd)
						GetRecord = New clsDsPIC_OrderHistory
						da.Fill(GetRecord, "PIC_OrderHistory")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetRecord: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' LIKE-for-strings variant of GetRecord; a pattern can match many rows, and all of them are
	''' returned.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderHistory

		Try

			' The where clause is constructed from the list of parameters passed in
			Dim alstSql As New List(Of String)
			For Each parm As SqlParameter In aspParams
				If Not parm.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parm.ParameterName)
				If Not IsValidParameterName(parm.ParameterName) Then Throw New ApplicationException("Invalid parameter name. Parameter: " & parm.ParameterName)
				If TypeOf parm.Value Is String Then
					' strings get LIKE comparison
					alstSql.Add("[" & parm.ParameterName.Trim("@"c) & "] LIKE " & parm.ParameterName)
				Else
					' non-strings get = comparison
					alstSql.Add("[" & parm.ParameterName.Trim("@"c) & "] = " & parm.ParameterName)
				End If
			Next
			Dim strSql As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [Quantity], [Added], [Completed], [Status] FROM [PIC_OrderHistory]"
			If alstSql.Count > 0 Then strSql &= " WHERE " & Join(alstSql.ToArray, " AND ")

			Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cn.Open()
				Using cmd As New SqlCommand(strSql, cn)
					cmd.CommandTimeout = 15                                         ' 15 secs
					cmd.Parameters.AddRange(aspParams)
					Using da As New SqlDataAdapter(cmd)
						GetRecordLike = New clsDsPIC_OrderHistory
						da.Fill(GetRecordLike, "PIC_OrderHistory")
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbPIC_OrderHistory.GetRecord: Error retrieving data from table ""PIC_OrderHistory"": " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' Accepts only a comma-separated list of this table's columns, each optionally followed by ASC or DESC.
	''' </summary>
	Private Shared Function IsValidOrderBy(ByVal strOrderBy As String) As Boolean
		' Nothing is rejected here because the Split below would throw on it.
		If strOrderBy Is Nothing Then Return False
		' Each comma-separated term is checked on its own: "DateOut DESC, [ID]" gives "DateOut
		' DESC" and "[ID]", both of which match, so the result is True; an empty string or a
		' trailing comma yields an empty term, which fails.
		For Each strPart As String In strOrderBy.Split(","c)
			' The pattern is anchored at both ends, so a term may be only one listed column,
			' brackets optional, with an optional ASC or DESC after whitespace. Case is ignored,
			' so "status asc" passes, while anything extra, such as a semicolon or a function
			' call, fails.
			If Not Regex.IsMatch(strPart.Trim, "^\[?(ID|OrderID|ItemID|DateOut|UserID|Quantity|Added|Completed|Status)\]?(\s+(ASC|DESC))?$", RegexOptions.IgnoreCase) Then Return False
		Next
		' Reached only when every term matched.
		Return True
	End Function

	''' <summary>
	''' Accepts only parameter names made of characters that SQL Server allows in a parameter name.
	''' </summary>
	Private Shared Function IsValidParameterName(ByVal strName As String) As Boolean
		' Requires the leading @ and at least one more character from letters, digits, _, @, # or
		' $, so "@OrderID" passes while "@" alone and "@Order ID" fail; callers test StartsWith
		' first only to give a more specific message.
		Return Regex.IsMatch(strName, "^@[A-Za-z0-9_@#$]+$")
	End Function

End Class
