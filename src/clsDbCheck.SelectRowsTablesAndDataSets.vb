' Reads rows from the Check table of the database named by Settings.RmsConnectionString and
' returns them as a single clsDrCheck row, a clsDtCheck table or a clsDsCheck data set. Every
' query selects the same six columns. Filtered variants build a WHERE clause from the names of the
' SqlParameter objects passed in, using LIKE for string values in the Like variants and equality
' otherwise. Sorted variants append a caller-supplied ORDER BY after passing it through
' ValidateCheckOrderBy. Each query method opens its own connection, runs one command with a
' 15-second timeout, fills the result through a SqlDataAdapter, and rethrows errors other than
' thread aborts as ApplicationException with the original kept as the inner exception.
Option Strict On
Option Explicit On

Partial Friend NotInheritable Class clsDbCheck

#Region " Private Methods - ORDER BY validation "
	Private Shared Sub ValidateCheckOrderBy(ByVal strOrderBy As String)
		If strOrderBy Is Nothing Then Exit Sub
		If strOrderBy.Contains(";") OrElse strOrderBy.Contains("'") OrElse strOrderBy.Contains("--") OrElse strOrderBy.Contains("/*") Then
			Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
		End If
	End Sub
#End Region

#Region " Public Methods - GetDataRowLike type methods "
	''' <summary>
	''' Returns the first row matching all the given parameters, or Nothing when no row matches.
	''' With no parameters there is no WHERE clause, and the first row of the whole table is
	''' returned. No ORDER BY is used, so when several rows match, which one comes first is up to
	''' the server.
	''' </summary>
	Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrCheck
		Dim strSQL As String
		Dim astrWhere As New System.Collections.Generic.List(Of String)
		Dim p As SqlClient.SqlParameter
		Dim objDrReturn As clsDrCheck

		Try
			objDrReturn = Nothing
			strSQL = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID]" & _
			 " FROM [Check]"
			For Each p In aspParams
				' This throw is inside the Try, so the caller receives it wrapped in the
				' ApplicationException built by the generic Catch below.
				If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				' String values are compared with LIKE so that '%' and '_' in the value act as
				' wildcards. Any other value type, including DBNull, uses equality.
				If TypeOf (p.Value) Is String Then
					' Trim removes '@' from both ends, so "@LookupCode" with value "AB%" yields
					' "[LookupCode] LIKE @LookupCode", and the placeholder keeps the original
					' name.
					astrWhere.Add("["c & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
				Else
					astrWhere.Add("["c & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
				End If
			Next p
			If astrWhere.Count > 0 Then
				' Conditions are joined with AND, e.g. two parameters give " WHERE [StoreID] =
				' @StoreID AND [AccountName] LIKE @AccountName".
				strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlClient.SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					' The caller's own parameter objects are added, so their names are exactly the
					' placeholders written into the WHERE clause above.
					cmd.Parameters.AddRange(aspParams)

					Using da As New SqlClient.SqlDataAdapter(cmd)
						Using dt As New clsDtCheck
							da.Fill(dt)
							' The cast relies on clsDtCheck creating its rows as clsDrCheck, and
							' the row is taken before the table's Using block ends.
							If dt.Rows.Count > 0 Then objDrReturn = DirectCast(dt.Rows(0), clsDrCheck)
						End Using
					End Using
				End Using

				' On the normal path the connection is closed here; if an exception occurs, the
				' enclosing Using still disposes it.
				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			' Thread aborts pass through unwrapped so their type is kept. Every other failure
			' becomes an ApplicationException with the original as InnerException.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCheck.GetDataRow: Error retrieving data from table ""Check"": " & ex.Message, ex)
		End Try

		Return objDrReturn
	End Function
#End Region

#Region " Public Methods - GetDataRow type methods "
	Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrCheck
		Dim strSQL As String
		Dim objDrReturn As clsDrCheck

		Try
			objDrReturn = Nothing
			strSQL = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID]" & _
			 " FROM [Check] WHERE [ID] = @ID"

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlClient.SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Integer, so @ID is sent as an int.
					cmd.Parameters.AddWithValue("@ID", intID)

					Using da As New SqlClient.SqlDataAdapter(cmd)
						Using dt As New clsDtCheck
							da.Fill(dt)
							If dt.Rows.Count > 0 Then objDrReturn = DirectCast(dt.Rows(0), clsDrCheck)
						End Using
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCheck.GetDataRow: Error retrieving data from table ""Check"": " & ex.Message, ex)
		End Try

		Return objDrReturn
	End Function
#End Region

#Region " Public Methods - GetDataTable type methods "
	''' <summary>
	''' Returns every row of the table, unfiltered and unsorted. An empty table yields a clsDtCheck
	''' with no rows rather than Nothing.
	''' </summary>
	Friend Shared Function GetDataTable() As clsDtCheck
		Dim strSQL As String
		Dim objDtReturn As clsDtCheck

		Try
			strSQL = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID]" & _
			 " FROM [Check]"

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlClient.SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15

					Using da As New SqlClient.SqlDataAdapter(cmd)
						' The table is created inside the Using chain but not disposed, because it
						' is the returned value.
						objDtReturn = New clsDtCheck
						da.Fill(objDtReturn)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCheck.GetDataTable: Error retrieving data from table ""Check"": " & ex.Message, ex)
		End Try

		Return objDtReturn
	End Function

	''' <summary>
	''' Works like the parameterless GetDataTable, but with the caller's ORDER BY text appended
	''' after validation.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtCheck
		Dim strSQL As String
		Dim objDtReturn As clsDtCheck

		Try
			' Validation runs before the query is built, so a rejected clause throws before any
			' connection opens and arrives wrapped by the Catch below.
			ValidateCheckOrderBy(strOrderBy)
			strSQL = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID]" & _
			 " FROM [Check] ORDER BY " & strOrderBy

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlClient.SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15

					Using da As New SqlClient.SqlDataAdapter(cmd)
						objDtReturn = New clsDtCheck
						da.Fill(objDtReturn)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCheck.GetDataTable: Error retrieving data from table ""Check"": " & ex.Message, ex)
		End Try

		Return objDtReturn
	End Function

	Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtCheck
		Dim strSQL As String
		Dim astrWhere As New System.Collections.Generic.List(Of String)
		Dim p As SqlClient.SqlParameter
		Dim objDtReturn As clsDtCheck

		Try
			strSQL = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID]" & _
			 " FROM [Check]"
			For Each p In aspParams
				If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				astrWhere.Add("["c & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
			Next p
			If astrWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlClient.SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)

					Using da As New SqlClient.SqlDataAdapter(cmd)
						objDtReturn = New clsDtCheck
						da.Fill(objDtReturn)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCheck.GetDataTable: Error retrieving data from table ""Check"": " & ex.Message, ex)
		End Try

		Return objDtReturn
	End Function

	''' <summary>
	''' Builds the equality WHERE clause first and then appends ORDER BY, because SQL requires ORDER
	''' BY to follow WHERE.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtCheck
		Dim strSQL As String
		Dim astrWhere As New System.Collections.Generic.List(Of String)
		Dim p As SqlClient.SqlParameter
		Dim objDtReturn As clsDtCheck

		Try
			strSQL = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID]" & _
			 " FROM [Check]"
			For Each p In aspParams
				If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				astrWhere.Add("["c & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
			Next p
			If astrWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If
			' Validation comes after the WHERE text is built but before anything is sent, so a bad
			' clause still stops the call before the connection opens.
			ValidateCheckOrderBy(strOrderBy)
			strSQL &= " ORDER BY " & strOrderBy

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlClient.SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)

					Using da As New SqlClient.SqlDataAdapter(cmd)
						objDtReturn = New clsDtCheck
						da.Fill(objDtReturn)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCheck.GetDataTable: Error retrieving data from table ""Check"": " & ex.Message, ex)
		End Try

		Return objDtReturn
	End Function
#End Region

#Region " Public Methods - GetDataTableLike type methods "
	''' <summary>
	''' Table counterpart of GetDataRowLike: the WHERE clause is built the same way, but all
	''' matching rows are returned instead of the first.
	''' </summary>
	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtCheck
		Dim strSQL As String
		Dim astrWhere As New System.Collections.Generic.List(Of String)
		Dim p As SqlClient.SqlParameter
		Dim objDtReturn As clsDtCheck

		Try
			strSQL = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID]" & _
			 " FROM [Check]"
			For Each p In aspParams
				If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				If TypeOf (p.Value) Is String Then
					astrWhere.Add("["c & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
				Else
					astrWhere.Add("["c & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
				End If
			Next p
			If astrWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlClient.SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)

					Using da As New SqlClient.SqlDataAdapter(cmd)
						objDtReturn = New clsDtCheck
						da.Fill(objDtReturn)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCheck.GetDataTable: Error retrieving data from table ""Check"": " & ex.Message, ex)
		End Try

		Return objDtReturn
	End Function

	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtCheck
		Dim strSQL As String
		Dim astrWhere As New System.Collections.Generic.List(Of String)
		Dim p As SqlClient.SqlParameter
		Dim objDtReturn As clsDtCheck

		Try
			strSQL = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID]" & _
			 " FROM [Check]"
			For Each p In aspParams
				If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
				If TypeOf (p.Value) Is String Then
					astrWhere.Add("["c & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
				Else
					astrWhere.Add("["c & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
				End If
			Next p
			If astrWhere.Count > 0 Then
				strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
			End If
			ValidateCheckOrderBy(strOrderBy)
			strSQL &= " ORDER BY " & strOrderBy

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlClient.SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddRange(aspParams)

					Using da As New SqlClient.SqlDataAdapter(cmd)
						objDtReturn = New clsDtCheck
						da.Fill(objDtReturn)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCheck.GetDataTable: Error retrieving data from table ""Check"": " & ex.Message, ex)
		End Try

		Return objDtReturn
	End Function
#End Region

#Region " Public Methods - GetDataTable Filtered Type Methods "
	''' <summary>
	''' Table form of GetDataRow(intID): returns all rows whose ID equals intID, or an empty table
	''' when none do.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtCheck
		Dim strSQL As String
		Dim objDtReturn As clsDtCheck

		Try
			strSQL = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID]" & _
			 " FROM [Check] WHERE [ID] = @ID"

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlClient.SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddWithValue("@ID", intID)

					Using da As New SqlClient.SqlDataAdapter(cmd)
						objDtReturn = New clsDtCheck
						da.Fill(objDtReturn)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCheck.GetDataTable: Error retrieving data from table ""Check"": " & ex.Message, ex)
		End Try

		Return objDtReturn
	End Function

	''' <summary>
	''' The ID filter is fixed in the query text and the sort follows it; only the ORDER BY text
	''' comes from the caller as raw text.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtCheck
		Dim strSQL As String
		Dim objDtReturn As clsDtCheck

		Try
			ValidateCheckOrderBy(strOrderBy)
			strSQL = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID]" & _
			 " FROM [Check] WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlClient.SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15
					cmd.Parameters.AddWithValue("@ID", intID)

					Using da As New SqlClient.SqlDataAdapter(cmd)
						objDtReturn = New clsDtCheck
						da.Fill(objDtReturn)
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCheck.GetDataTable: Error retrieving data from table ""Check"": " & ex.Message, ex)
		End Try

		Return objDtReturn
	End Function

#End Region

#Region " Public Methods - GetDataSet type methods "
	''' <summary>
	''' Fills a new clsDsCheck with the whole table, loaded under the table name "Check".
	''' </summary>
	Friend Shared Function GetDataSet() As clsDsCheck
		Dim strSQL As String
		Dim objDsReturn As clsDsCheck

		Try
			strSQL = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID]" & _
			 " FROM [Check]"

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlClient.SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15

					Using da As New SqlClient.SqlDataAdapter(cmd)
						objDsReturn = New clsDsCheck
						' Passing "Check" makes the adapter load into the data set's table of that
						' name, creating it if the data set has none.
						da.Fill(objDsReturn, "Check")
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCheck.GetDataSet: Error retrieving data from table ""Check"": " & ex.Message, ex)
		End Try

		Return objDsReturn
	End Function

	''' <summary>
	''' Data set variant of GetDataTableSort: the ORDER BY text is validated before the connection
	''' opens, and rows load into the "Check" table.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsCheck
		Dim strSQL As String
		Dim objDsReturn As clsDsCheck

		Try
			ValidateCheckOrderBy(strOrderBy)
			strSQL = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID]" & _
			 " FROM [Check] ORDER BY " & strOrderBy

			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()

				Using cmd As New SqlClient.SqlCommand(strSQL, cn)
					cmd.CommandTimeout = 15

					Using da As New SqlClient.SqlDataAdapter(cmd)
						objDsReturn = New clsDsCheck
						da.Fill(objDsReturn, "Check")
					End Using
				End Using

				cn.Close()
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCheck.GetDataSet: Error retrieving data from table ""Check"": " & ex.Message, ex)
		End Try

		Return objDsReturn
	End Function

#End Region

End Class
