' Reads rows of the QuantityDiscount table into a clsDsQuantityDiscount dataset over a
' caller-supplied SqlConnection. Each Get method builds one SELECT of the same column list, adds a
' WHERE clause from the supplied ID or parameters and an ORDER BY from ValidateOrderBy when
' sorting, then runs it through a SqlDataAdapter. Parameter-based overloads turn each parameter
' name, minus its '@', into a bracketed column name, so callers must name parameters after real
' columns. The Like variants switch to LIKE for string-valued parameters. All methods rethrow
' thread aborts unchanged and wrap any other failure in an ApplicationException that keeps the
' original as its inner exception.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbQuantityDiscount

#Region " Public Methods "
	' WARNING: Do not make any changes to this file. Make all customisations in the clsDbQuantityDiscount.vb file.
#Region "GetDataSet"
	''' <summary>
	''' Return full dataset.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsQuantityDiscount
		' Everything, including the ORDER BY check, sits inside the Try, so a rejected sort string
		' surfaces as an ApplicationException whose inner exception is the ArgumentException from
		' ValidateOrderBy.
		Try
			' With no WHERE clause every row of the table is returned; only the order is set, and
			' a null or empty strOrderBy gives an unsorted result.
			Dim strSelect As String = "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount] ORDER BY " & ValidateOrderBy(strOrderBy)

			' The connection can be passed closed: SqlDataAdapter.Fill opens a closed connection
			' for the query and closes it again, and leaves an already open one open.
			Using sqlComm As New SqlCommand(strSelect, scConnection)
				' Fifteen seconds for the query to run before SqlClient raises a timeout, which
				' the catch below wraps like any other error.
				sqlComm.CommandTimeout = 15
				Using sqlDad As New SqlDataAdapter(sqlComm)
					Dim dsData As New clsDsQuantityDiscount
					' Rows go into the dataset's "QuantityDiscount" table, so the typed table's
					' columns receive the selected columns by name.
					sqlDad.Fill(dsData, "QuantityDiscount")
					Return dsData
				End Using
			End Using

		Catch exp As Threading.ThreadAbortException
			' A thread abort is passed on untouched instead of being wrapped, so the abort keeps
			' its own type for code further up the stack.
			Throw
		Catch exp As Exception
			' The message names the table and carries the underlying message, and exp is kept as
			' the inner exception for the full detail.
			Throw New ApplicationException("clsDbQuantityDiscount.GetDataSet: Error retrieving data from table ""QuantityDiscount"": " & exp.Message, exp)
		End Try
	End Function
	''' <summary>
	''' Returns DataSet containing rows that match Parameters.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsQuantityDiscount
		Try
			' One "[Column] = @Column" condition per parameter is gathered here and joined with
			' AND below, so every parameter narrows the result further.
			Dim larrWhereClause As List(Of String) = New List(Of String)()
			Dim sqlParam As SqlParameter
			Dim strSelect As String = "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]"

			' An empty ParamArray skips the loop, leaves the list empty and so returns the whole
			' table.
			For Each sqlParam In aspParams
				' The leading '@' is required because the same name is used both as the SQL
				' placeholder and, stripped, as the column name; a name without it stops the query
				' before any SQL is built.
				If Not sqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				End If
				' Example: a parameter named "@HQID" with value 3 gives "[HQID] = @HQID". The
				' stripped name must match a QuantityDiscount column, or SQL Server rejects the
				' query during Fill. A DBNull value still produces "=", which under standard NULL
				' comparison matches no row.
				larrWhereClause.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
			Next
			If larrWhereClause.Count > 0 Then
				' Example: parameters "@Type" and "@HQID" give " WHERE [Type] = @Type AND [HQID] =
				' @HQID".
				strSelect &= " WHERE " & Join(larrWhereClause.ToArray, " AND ")
			End If

			Using sqlComm As New SqlCommand(strSelect, scConnection)
				sqlComm.CommandTimeout = 15
				' The same parameter objects that named the columns are attached to the command,
				' so each placeholder in the text finds its value by name.
				sqlComm.Parameters.AddRange(aspParams)
				Using sqlDad As New SqlDataAdapter(sqlComm)
					Dim dsData As New clsDsQuantityDiscount
					' Parameter values travel separately from the SQL text; only the names and the
					' checked sort string are written into it.
					sqlDad.Fill(dsData, "QuantityDiscount")
					Return dsData
				End Using
			End Using

		Catch exp As Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbQuantityDiscount.GetDataSet: Error retrieving data from table ""QuantityDiscount"": " & exp.Message, exp)
		End Try
	End Function
	''' <summary>
	''' Returns DataSet containing rows that match Parameters.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsQuantityDiscount
		Try
			Dim larrWhereClause As List(Of String) = New List(Of String)()
			Dim sqlParam As SqlParameter
			' Same filter building as the unsorted parameter overload, with the ORDER BY appended
			' after the WHERE clause as SQL requires.
			Dim strSelect As String = "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]"

			For Each sqlParam In aspParams
				If Not sqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				End If
				larrWhereClause.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
			Next
			If larrWhereClause.Count > 0 Then
				strSelect &= " WHERE " & Join(larrWhereClause.ToArray, " AND ")
			End If
			' Added last so the sort follows any WHERE clause; a null or empty strOrderBy still
			' yields a valid clause through ValidateOrderBy.
			strSelect &= " ORDER BY " & ValidateOrderBy(strOrderBy)

			Using sqlComm As New SqlCommand(strSelect, scConnection)
				sqlComm.CommandTimeout = 15
				sqlComm.Parameters.AddRange(aspParams)
				Using sqlDad As New SqlDataAdapter(sqlComm)
					Dim dsData As New clsDsQuantityDiscount
					sqlDad.Fill(dsData, "QuantityDiscount")
					Return dsData
				End Using
			End Using

		Catch exp As Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbQuantityDiscount.GetDataSet: Error retrieving data from table ""QuantityDiscount"": " & exp.Message, exp)
		End Try
	End Function
	''' <summary>
	''' Returns DataSet containing rows that are LIKE Parameters.
	''' </summary>
	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsQuantityDiscount
		Try
			Dim larrWhereClause As List(Of String) = New List(Of String)()
			Dim sqlParam As SqlParameter
			' Like the equality overload, except that string values are compared with LIKE, so
			' they may carry SQL wildcards such as % and _.
			Dim strSelect As String = "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]"

			For Each sqlParam In aspParams
				If Not sqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				End If
				' The choice rests on the runtime type of Value: a String uses LIKE, while any
				' other type, including Nothing and DBNull, uses equality.
				If TypeOf sqlParam.Value Is String Then
					' Example: "@Description" with value "Bulk%" gives "[Description] LIKE
					' @Description", matching every description that starts with "Bulk".
					larrWhereClause.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
				Else
					' Example: "@Type" with Integer value 1 gives "[Type] = @Type", so numeric
					' filters stay exact even in the Like search.
					larrWhereClause.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
				End If
			Next
			If larrWhereClause.Count > 0 Then
				strSelect &= " WHERE " & Join(larrWhereClause.ToArray, " AND ")
			End If

			Using sqlComm As New SqlCommand(strSelect, scConnection)
				sqlComm.CommandTimeout = 15
				sqlComm.Parameters.AddRange(aspParams)
				Using sqlDad As New SqlDataAdapter(sqlComm)
					Dim dsData As New clsDsQuantityDiscount
					sqlDad.Fill(dsData, "QuantityDiscount")
					Return dsData
				End Using
			End Using

		Catch exp As Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbQuantityDiscount.GetDataSet: Error retrieving data from table ""QuantityDiscount"": " & exp.Message, exp)
		End Try
	End Function
	''' <summary>
	''' Returns DataSet containing rows that are LIKE Parameters.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsQuantityDiscount
		Try
			Dim larrWhereClause As List(Of String) = New List(Of String)()
			Dim sqlParam As SqlParameter
			' Combines the LIKE filtering of GetDataSetLike with the checked ORDER BY of the
			' sorted overloads.
			Dim strSelect As String = "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]"

			For Each sqlParam In aspParams
				If Not sqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				End If
				If TypeOf sqlParam.Value Is String Then
					larrWhereClause.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
				Else
					larrWhereClause.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
				End If
			Next
			If larrWhereClause.Count > 0 Then
				strSelect &= " WHERE " & Join(larrWhereClause.ToArray, " AND ")
			End If
			' Placed after the WHERE clause, as in the other sorted overload; the sort string is
			' checked before any command is created.
			strSelect &= " ORDER BY " & ValidateOrderBy(strOrderBy)

			Using sqlComm As New SqlCommand(strSelect, scConnection)
				sqlComm.CommandTimeout = 15
				sqlComm.Parameters.AddRange(aspParams)
				Using sqlDad As New SqlDataAdapter(sqlComm)
					Dim dsData As New clsDsQuantityDiscount
					sqlDad.Fill(dsData, "QuantityDiscount")
					Return dsData
				End Using
			End Using

		Catch exp As Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbQuantityDiscount.GetDataSet: Error retrieving data from table ""QuantityDiscount"": " & exp.Message, exp)
		End Try
	End Function

	''' <summary>
	''' Gets a record from the QuantityDiscount table by a(n) ID
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsQuantityDiscount
		Try
			' The ID is passed as the @ID parameter, never concatenated into the text; the dataset
			' holds every row whose ID matches, or none.
			Dim strSelect As String = "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount] WHERE [ID] = @ID"

			Using sqlComm As New SqlCommand(strSelect, scConnection)
				sqlComm.CommandTimeout = 15
				' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
				' int.
				sqlComm.Parameters.AddWithValue("@ID", intID)
				Using sqlDad As New SqlDataAdapter(sqlComm)
					Dim dsData As New clsDsQuantityDiscount
					sqlDad.Fill(dsData, "QuantityDiscount")
					Return dsData
				End Using
			End Using

		Catch exp As Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbQuantityDiscount.GetDataSet: Error retrieving data from table ""QuantityDiscount"": " & exp.Message, exp)
		End Try
	End Function
	''' <summary>
	''' Gets a record from the QuantityDiscount table by a(n) ID
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsQuantityDiscount
		Try
			' The ORDER BY only changes the order when more than one row shares the ID; with no
			' sort string the clause reduces to the constant "(SELECT NULL)".
			Dim strSelect As String = "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount] WHERE [ID] = @ID ORDER BY " & ValidateOrderBy(strOrderBy)

			Using sqlComm As New SqlCommand(strSelect, scConnection)
				sqlComm.CommandTimeout = 15
				sqlComm.Parameters.AddWithValue("@ID", intID)
				Using sqlDad As New SqlDataAdapter(sqlComm)
					Dim dsData As New clsDsQuantityDiscount
					sqlDad.Fill(dsData, "QuantityDiscount")
					Return dsData
				End Using
			End Using

		Catch exp As Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbQuantityDiscount.GetDataSet: Error retrieving data from table ""QuantityDiscount"": " & exp.Message, exp)
		End Try
	End Function
#End Region

	''' <summary>
	''' Returns single object that matches supplied Primary Keys.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsQuantityDiscount
		Try
			' Runs the same ID query as GetDataSet(scConnection, intID); it differs only in the
			' method name written into the error message.
			Dim strSelect As String = "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount] WHERE [ID] = @ID"

			Using sqlComm As New SqlCommand(strSelect, scConnection)
				sqlComm.CommandTimeout = 15
				sqlComm.Parameters.AddWithValue("@ID", intID)
				Using sqlDad As New SqlDataAdapter(sqlComm)
					Dim dsData As New clsDsQuantityDiscount
					sqlDad.Fill(dsData, "QuantityDiscount")
					Return dsData
				End Using
			End Using

		Catch exp As Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbQuantityDiscount.GetRecord: Error retrieving data from table ""QuantityDiscount"": " & exp.Message, exp)
		End Try
	End Function
	''' <summary>
	''' Return single Record that matches Parameters
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsQuantityDiscount
		Try
			Dim larrWhereClause As List(Of String) = New List(Of String)()
			Dim sqlParam As SqlParameter
			' The query comes back as a dataset rather than one row, and nothing in the SQL limits
			' it to one row, so the table holds every row that matches all parameters.
			Dim strSelect As String = "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]"

			For Each sqlParam In aspParams
				If Not sqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				End If
				' Same rule as the other parameter overloads: "@Name" becomes "[Name] = @Name",
				' and no parameters means no WHERE clause and the whole table.
				larrWhereClause.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
			Next
			If larrWhereClause.Count > 0 Then
				strSelect &= " WHERE " & Join(larrWhereClause.ToArray, " AND ")
			End If

			Using sqlComm As New SqlCommand(strSelect, scConnection)
				sqlComm.CommandTimeout = 15
				sqlComm.Parameters.AddRange(aspParams)
				Using sqlDad As New SqlDataAdapter(sqlComm)
					Dim dsData As New clsDsQuantityDiscount
					sqlDad.Fill(dsData, "QuantityDiscount")
					Return dsData
				End Using
			End Using

		Catch exp As Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbQuantityDiscount.GetRecord: Error retrieving data from table ""QuantityDiscount"": " & exp.Message, exp)
		End Try
	End Function
	''' <summary>
	''' Return single Record that matches Parameters
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsQuantityDiscount
		Try
			Dim larrWhereClause As List(Of String) = New List(Of String)()
			Dim sqlParam As SqlParameter
			' Returns the rows matching all parameters, with LIKE for string values and equality
			' for the rest, in a dataset like the other methods.
			Dim strSelect As String = "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]"

			For Each sqlParam In aspParams
				If Not sqlParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
				End If
				' As in GetDataSetLike, a String value switches the condition to LIKE, so
				' "@Description" = "%Case" matches any description ending in "Case".
				If TypeOf sqlParam.Value Is String Then
					larrWhereClause.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
				Else
					larrWhereClause.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
				End If
			Next
			If larrWhereClause.Count > 0 Then
				strSelect &= " WHERE " & Join(larrWhereClause.ToArray, " AND ")
			End If

			Using sqlComm As New SqlCommand(strSelect, scConnection)
				sqlComm.CommandTimeout = 15
				sqlComm.Parameters.AddRange(aspParams)
				Using sqlDad As New SqlDataAdapter(sqlComm)
					Dim dsData As New clsDsQuantityDiscount
					sqlDad.Fill(dsData, "QuantityDiscount")
					Return dsData
				End Using
			End Using

		Catch exp As Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbQuantityDiscount.GetRecord: Error retrieving data from table ""QuantityDiscount"": " & exp.Message, exp)
		End Try
	End Function

#End Region

	''' <summary>
	''' Allows only column names, brackets, commas, dots and ASC/DESC in an ORDER BY clause.
	''' </summary>
	Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String
		' Null or empty input skips the pattern check and yields a constant sort key, so the
		' rows come back unsorted.
		If String.IsNullOrEmpty(strOrderBy) Then
			Return "(SELECT NULL)"
		End If
		' The pattern accepts one or more comma-separated sort items, each a plain word or a
		' bracketed name of word characters and spaces, optionally dot-qualified and followed by
		' ASC or DESC in any case. Example: "[Description] DESC, dbo.[Quantity1] asc" passes,
		' while "ID;" or "Price1 + 1" fail because semicolons and operators are not allowed.
		If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
			' ArgumentException is raised here, and the calling method's catch turns it into an
			' ApplicationException that keeps this one as its inner exception.
			Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
		End If
		' A string that passes is returned unchanged, surrounding whitespace included, and
		' appended after ORDER BY as written.
		Return strOrderBy
	End Function

End Class
