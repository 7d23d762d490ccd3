#Region " Option Statements "

Option Compare Binary
Option Explicit On
Option Strict On

#End Region

#Region " clsDbCashier "

Partial Friend NotInheritable Class clsDbCashier

#Region " Data Methods "

#Region " GetDataTable "

	''' <summary>
	''' Returns selected records in and fields of table "dbo.Cashier".
	''' </summary>
	''' <returns>Returns selected records in and fields of table "dbo.Cashier".</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtCashier

		Dim strSQL As String
		Dim dt As clsDtCashier

		' strOrderBy goes into the statement text as it is, so it must be a valid ORDER BY list of
		' Cashier columns, such as "[Name] DESC". The ID is sent as a parameter.
		Try

			' Define the SQL
			strSQL = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier] WHERE [ID] = @ID ORDER BY " & strOrderBy

			' Create the objects
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)
					' Queries running longer than 15 seconds fail with a timeout, which reaches
					' the caller wrapped in the ApplicationException below.
					cm.CommandTimeout = 15
					cm.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlClient.SqlDataAdapter(cm)
						dt = New clsDtCashier
						' Fill loads rows straight into the DataTable. When no row has this ID,
						' the table comes back empty, not Nothing.
						da.Fill(dt)
					End Using
				End Using
				cn.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			' A thread abort is rethrown as it is, so callers see its own type rather than an
			' ApplicationException.
			Throw
		Catch ex As Exception
			' All other failures are wrapped with the method and table name. The original
			' exception is kept as InnerException.
			Throw New ApplicationException("clsDbCashier.GetDataTable: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		' Finished
		Return dt

	End Function

#End Region

#Region " GetDataSet "

	''' <summary>
	''' Returns all records in and fields of table "dbo.Cashier".
	''' </summary>
	''' <returns>Returns all records in and fields of table "dbo.Cashier".</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSet() As clsDsCashier

		Dim strSQL As String
		Dim ds As clsDsCashier

		Try

			' Define the SQL
			strSQL = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

			' Create the objects
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					Using da As New SqlClient.SqlDataAdapter(cm)
						ds = New clsDsCashier
						' Passing "Cashier" loads the rows into the table of that name. Without a
						' name, Fill would put them in a table called "Table".
						da.Fill(ds, "Cashier")
					End Using
				End Using
				cn.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataSet: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		' Finished
		Return ds

	End Function

	''' <summary>
	''' Returns all records in and fields of table "dbo.Cashier".
	''' </summary>
	''' <returns>Returns all records in and fields of table "dbo.Cashier".</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsCashier

		Dim strSQL As String
		Dim ds As clsDsCashier

		' strOrderBy is appended to the statement verbatim and must be a valid ORDER BY list, such
		' as "[StoreID], [Number]".
		Try

			' Define the SQL
			strSQL = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier] ORDER BY " & strOrderBy

			' Create the objects
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					Using da As New SqlClient.SqlDataAdapter(cm)
						ds = New clsDsCashier
						da.Fill(ds, "Cashier")
					End Using
				End Using
				cn.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataSet: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		' Finished
		Return ds

	End Function

	''' <summary>
	''' Returns selected records in and fields of table "dbo.Cashier".
	''' </summary>
	''' <returns>Returns selected records in and fields of table "dbo.Cashier".</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCashier

		' Each parameter name is also the column it filters, and the conditions are joined with
		' AND. With no parameters there is no WHERE clause, so every row is returned.
		Dim alstrWhere As Generic.List(Of String)
		Dim spParam As SqlClient.SqlParameter
		Dim strSQL As String
		Dim ds As clsDsCashier

		Try

			' Define the beginnings of the WHERE clause
			alstrWhere = New Generic.List(Of String)

			' Begin SQL
			strSQL = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

			' Check whether any params were passed
			For Each spParam In aspParams

				' Check that the name starts with "@"
				If (spParam.ParameterName.StartsWith("@") = False) Then
					' This is raised inside the Try, so the outer Catch wraps it again. The caller
					' sees it as the InnerException of the "Error retrieving data" exception. The
					' check runs before any connection is opened.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Store this param
				alstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next

			' Check for passed params
			If (alstrWhere.Count > 0) Then
				' For parameters "@StoreID" and "@Name" this adds " WHERE [StoreID] = @StoreID AND
				' [Name] = @Name". A DBNull value compared with "=" matches no rows while
				' ANSI_NULLS is on.
				strSQL &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
			End If

			' Create the objects
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					' The same SqlParameter objects are attached to this command. A SqlParameter
					' can belong to only one parameter collection, so callers should pass new
					' objects on each call rather than reuse them.
					cm.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cm)
						ds = New clsDsCashier
						da.Fill(ds, "Cashier")
					End Using
				End Using
				cn.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataSet: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		' Finished
		Return ds

	End Function

	''' <summary>
	''' Returns selected records in and fields of table "dbo.Cashier".
	''' </summary>
	''' <returns>Returns selected records in and fields of table "dbo.Cashier".</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCashier

		Dim alstrWhere As Generic.List(Of String)
		Dim spParam As SqlClient.SqlParameter
		Dim strSQL As String
		Dim ds As clsDsCashier

		Try

			' Define the beginnings of the WHERE clause
			alstrWhere = New Generic.List(Of String)

			' Begin SQL
			strSQL = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

			' Check whether any params were passed
			For Each spParam In aspParams

				' Check that the name starts with "@"
				If (spParam.ParameterName.StartsWith("@") = False) Then
					' As in the unsorted version, this is caught and wrapped by the outer Catch.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Store this param
				alstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next

			' Check for passed params
			If (alstrWhere.Count > 0) Then
				' ORDER BY must come after the WHERE clause, so it is appended only once the
				' conditions are in place.
				strSQL &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
			End If

			' Add order by clause
			strSQL &= " ORDER BY " & strOrderBy

			' Create the objects
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					cm.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cm)
						ds = New clsDsCashier
						da.Fill(ds, "Cashier")
					End Using
				End Using
				cn.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataSet: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		' Finished
		Return ds

	End Function

	''' <summary>
	''' Returns selected records in and fields of table "dbo.Cashier".
	''' </summary>
	''' <returns>Returns selected records in and fields of table "dbo.Cashier".</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCashier

		Dim alstrWhere As Generic.List(Of String)
		Dim spParam As SqlClient.SqlParameter
		Dim strSQL As String
		Dim ds As clsDsCashier

		Try

			' Define the beginnings of the WHERE clause
			alstrWhere = New Generic.List(Of String)

			' Begin SQL
			strSQL = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

			' Check whether any params were passed
			For Each spParam In aspParams

				' Check that the name starts with "@"
				If (spParam.ParameterName.StartsWith("@") = False) Then
					' Caught and wrapped by the outer Catch, before any connection is opened.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Store this param
				If (TypeOf spParam.Value Is String) Then
					' String values are matched with LIKE, so the caller supplies any wildcards.
					' For example, "Jo%" matches "John". A string without wildcards acts as an
					' exact match.
					alstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					' Every value that is not a String uses "=". This includes Nothing and DBNull,
					' because TypeOf Nothing Is String is False.
					alstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If

			Next

			' Check for passed params
			If (alstrWhere.Count > 0) Then
				strSQL &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
			End If

			' Create the objects
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					cm.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cm)
						ds = New clsDsCashier
						da.Fill(ds, "Cashier")
					End Using
				End Using
				cn.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataSet: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		' Finished
		Return ds

	End Function

	''' <summary>
	''' Returns selected records in and fields of table "dbo.Cashier".
	''' </summary>
	''' <returns>Returns selected records in and fields of table "dbo.Cashier".</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCashier

		Dim alstrWhere As Generic.List(Of String)
		Dim spParam As SqlClient.SqlParameter
		Dim strSQL As String
		Dim ds As clsDsCashier

		Try

			' Define the beginnings of the WHERE clause
			alstrWhere = New Generic.List(Of String)

			' Begin SQL
			strSQL = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

			' Check whether any params were passed
			For Each spParam In aspParams

				' Check that the name starts with "@"
				If (spParam.ParameterName.StartsWith("@") = False) Then
					' Caught and wrapped by the outer Catch, before any connection is opened.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Store this param
				If (TypeOf spParam.Value Is String) Then
					' Same rule as GetDataSetLike: String values use LIKE with caller-supplied
					' wildcards, and all other values use "=".
					alstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					alstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If

			Next

			' Check for passed params
			If (alstrWhere.Count > 0) Then
				' The conditions are joined with AND, so a row must match every parameter. ORDER
				' BY is added after this.
				strSQL &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
			End If

			' Add order by clause
			strSQL &= " ORDER BY " & strOrderBy

			' Create the objects
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					cm.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cm)
						ds = New clsDsCashier
						da.Fill(ds, "Cashier")
					End Using
				End Using
				cn.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataSet: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		' Finished
		Return ds

	End Function

#End Region

#Region " GetRecord "

	''' <summary>
	''' Returns selected records in and fields of table "dbo.Cashier".
	''' </summary>
	''' <returns>Returns selected records in and fields of table "dbo.Cashier".</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsCashier

		Dim strSQL As String
		Dim ds As clsDsCashier

		Try

			' Define the SQL
			strSQL = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier] WHERE [ID] = @ID"

			' Create the objects
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					cm.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlClient.SqlDataAdapter(cm)
						ds = New clsDsCashier
						' When no row has this ID, the "Cashier" table is empty and the data set
						' is still returned.
						da.Fill(ds, "Cashier")
					End Using
				End Using
				cn.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataSet: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		' Finished
		Return ds

	End Function

	''' <summary>
	''' Returns selected records in and fields of table "dbo.Cashier".
	''' </summary>
	''' <returns>Returns selected records in and fields of table "dbo.Cashier".</returns>
	''' <remarks></remarks>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsCashier

		Dim strSQL As String
		Dim ds As clsDsCashier

		Try

			' Define the SQL
			strSQL = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier] WHERE [ID] = @ID ORDER BY " & strOrderBy

			' Create the objects
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					' Only the ID is a parameter. strOrderBy is part of the statement text and
					' must be a valid ORDER BY list.
					cm.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlClient.SqlDataAdapter(cm)
						ds = New clsDsCashier
						da.Fill(ds, "Cashier")
					End Using
				End Using
				cn.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetDataSet: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		' Finished
		Return ds

	End Function

	''' <summary>
	''' Returns selected records in and fields of table "dbo.Cashier".
	''' </summary>
	''' <returns>Returns selected records in and fields of table "dbo.Cashier".</returns>
	''' <remarks></remarks>
	Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsCashier

		' Runs the same query as GetDataSet(intID). Only the method name in the error message
		' differs.
		Dim strSQL As String
		Dim ds As clsDsCashier

		Try

			' Define the SQL
			strSQL = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier] WHERE [ID] = @ID"

			' Create the objects
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					cm.Parameters.AddWithValue("@ID", intID)
					Using da As New SqlClient.SqlDataAdapter(cm)
						ds = New clsDsCashier
						' When no row has this ID, the returned data set holds an empty "Cashier"
						' table rather than Nothing.
						da.Fill(ds, "Cashier")
					End Using
				End Using
				cn.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetRecord: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		' Finished
		Return ds

	End Function

	''' <summary>
	''' Returns selected records in and fields of table "dbo.Cashier".
	''' </summary>
	''' <returns>Returns selected records in and fields of table "dbo.Cashier".</returns>
	''' <remarks></remarks>
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCashier

		' Each parameter name selects the column it is compared to with "=", and the conditions
		' are joined with AND. With no parameters every row is returned, not a single record.
		Dim alstrWhere As Generic.List(Of String)
		Dim spParam As SqlClient.SqlParameter
		Dim strSQL As String
		Dim ds As clsDsCashier

		Try

			' Define the beginnings of the WHERE clause
			alstrWhere = New Generic.List(Of String)

			' Begin SQL
			strSQL = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

			' Check whether any params were passed
			For Each spParam In aspParams

				' Check that the name starts with "@"
				If (spParam.ParameterName.StartsWith("@") = False) Then
					' Caught and wrapped by the outer Catch, so callers receive it as the
					' InnerException.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If

				' Store this param
				alstrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

			Next

			' Check for passed params
			If (alstrWhere.Count > 0) Then
				strSQL &= " WHERE " & Join(alstrWhere.ToArray, " AND ")
			End If

			' Create the objects
			Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlClient.SqlCommand(strSQL, cn)
					cm.CommandTimeout = 15
					' The caller's SqlParameter objects are attached to this command, so each call
					' needs parameter objects that are not already in another collection.
					cm.Parameters.AddRange(aspParams)
					Using da As New SqlClient.SqlDataAdapter(cm)
						ds = New clsDsCashier
						da.Fill(ds, "Cashier")
					End Using
				End Using
				cn.Close()
			End Using

		Catch exThreadAbort As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbCashier.GetRecord: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
		End Try

		' Finished
		Return ds

	End Function

#End Region

#End Region

End Class

#End Region
