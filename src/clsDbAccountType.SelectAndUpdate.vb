' Reads and writes rows of the AccountType table through ADO.NET. The two Update overloads run a
' parameterized UPDATE keyed on ID inside a connection and transaction that the caller supplies,
' so the caller opens the connection and commits or rolls back. Every read method instead opens
' and closes its own connection from modDeclarations.Settings.RmsConnectionString, fills a typed
' clsDtAccountType, and so runs outside any caller transaction. The ParamArray methods turn each
' SqlParameter name into a column name, so parameter names must match AccountType columns. Every
' method rethrows ThreadAbortException unchanged and wraps any other error in an
' ApplicationException that names the method and keeps the original as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbAccountType

#Region " Update record in AccountType "

	''' <summary>
	''' Writes every editable column of the row whose ID equals intID. DBTimeStamp is neither set
	''' nor checked, so the last writer wins. The caller must pass an open connection, and a
	''' transaction that belongs to it if one is wanted.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
	 ByVal intID As Int32, _
	 ByVal strDescription As String, _
	 ByVal intDateDueType As Int32, _
	 ByVal intGracePeriod As Int32, _
	 ByVal decMinimumFinanceCharge As Decimal, _
	 ByVal dblAnnualInterestRate As Double, _
	 ByVal blnApplyFinanceChargesOnFinanceCharges As Boolean, _
	 ByVal decMinimumPayment As Decimal, _
	 ByVal strCode As String, _
	 ByVal intHQID As Int32)

		Try
			Const strSQL As String = _
			 "UPDATE [AccountType] " & _
			 "SET " & _
			 "[Description] = @Description, " & _
			 "[DateDueType] = @DateDueType, " & _
			 "[GracePeriod] = @GracePeriod, " & _
			 "[MinimumFinanceCharge] = @MinimumFinanceCharge, " & _
			 "[AnnualInterestRate] = @AnnualInterestRate, " & _
			 "[ApplyFinanceChargesOnFinanceCharges] = @ApplyFinanceChargesOnFinanceCharges, " & _
			 "[MinimumPayment] = @MinimumPayment, " & _
			 "[Code] = @Code, " & _
			 "[HQID] = @HQID " & _
			 "WHERE [ID] = @ID"

			' The transaction is handed to the command because SqlClient refuses to run a command
			' on a connection with a pending transaction unless the command is enlisted in it.
			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				' All methods here share this 15 second limit; a slower statement fails with a
				' timeout that the general Catch wraps.
				cmdToExecute.CommandTimeout = 15
				cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdToExecute.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
				cmdToExecute.Parameters.Add("@DateDueType", SqlDbType.Int).Value = intDateDueType
				cmdToExecute.Parameters.Add("@GracePeriod", SqlDbType.Int).Value = intGracePeriod
				' Money keeps the decimals exact on the server, while the interest rate travels as
				' Float to match the Double argument.
				cmdToExecute.Parameters.Add("@MinimumFinanceCharge", SqlDbType.Money).Value = decMinimumFinanceCharge
				cmdToExecute.Parameters.Add("@AnnualInterestRate", SqlDbType.Float).Value = dblAnnualInterestRate
				cmdToExecute.Parameters.Add("@ApplyFinanceChargesOnFinanceCharges", SqlDbType.Bit).Value = blnApplyFinanceChargesOnFinanceCharges
				cmdToExecute.Parameters.Add("@MinimumPayment", SqlDbType.Money).Value = decMinimumPayment
				cmdToExecute.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
				cmdToExecute.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID

				' The affected row count is discarded, so an intID that matches no row updates
				' nothing and raises no error.
				cmdToExecute.ExecuteNonQuery()
			End Using		'cmdToExecute

		Catch ex As System.Threading.ThreadAbortException		'catch but ignore this one - we always get this error when we close the db after an export or import
			' Rethrowing with a bare Throw keeps the abort as it is and preserves its stack,
			' instead of letting the general Catch below wrap it.
			Throw

		Catch ex As Exception
			' The wrapped message starts with the method name and the table, and ex stays
			' reachable as InnerException for the real cause.
			Throw New System.ApplicationException("clsDbAccountType.Update: Error updating record in table ""AccountType"": " & ex.Message, ex)
		End Try

	End Sub

	''' <summary>
	''' Updates only the columns named by the given parameters on the row with this ID. Each
	''' parameter's name, without its '@', must be a column name. At least one parameter is needed:
	''' with none the SET list is empty, the server rejects the statement, and the caller receives
	''' the wrapped ApplicationException.
	''' </summary>
	Friend Shared Sub Update( _
	 ByVal scConnection As System.Data.SqlClient.SqlConnection, _
	 ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
	 ByVal intID As Int32, _
	 ByVal ParamArray aspParams() As SqlClient.SqlParameter)

		Dim lstParams As New List(Of String)

		Try
			' A name check failure is thrown inside the Try, so the general Catch wraps it and the
			' caller sees it behind the "Update: Error updating" prefix.
			For Each prmParam As SqlParameter In aspParams			'make sure all the parameters have a leading '@'
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If
				' For example, a parameter named "@MinimumPayment" yields "[MinimumPayment] =
				' @MinimumPayment". TrimStart strips only leading '@' characters.
				lstParams.Add("[" & prmParam.ParameterName.TrimStart("@"c) & "] = " & prmParam.ParameterName)
			Next

			' With two parameters, @Code and @HQID, this gives "UPDATE [AccountType] SET [Code] =
			' @Code, [HQID] = @HQID WHERE [ID] = @ID".
			Dim strSQL As String = "UPDATE [AccountType] SET " & Join(lstParams.ToArray(), ", ") & " WHERE [ID] = @ID"

			Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
				cmdToExecute.CommandTimeout = 15
				' @ID is always added here, so callers pass only the columns to change. The
				' SqlParameter objects themselves are attached through AddRange.
				cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmdToExecute.Parameters.AddRange(aspParams)
				cmdToExecute.ExecuteNonQuery()
			End Using		'cmdToExecute

		Catch ex As System.Threading.ThreadAbortException		'catch but ignore this one - we always get this error when we close the db after an export or import
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbAccountType.Update: Error updating record in table ""AccountType"": " & ex.Message, ex)
		End Try

	End Sub

#End Region

#Region " Get a single row from AccountType "

	''' <summary>
	''' Returns the first row of the whole table, or Nothing when the table is empty. There is no
	''' ORDER BY, so which row comes first is left to the server.
	''' </summary>
	Friend Shared Function GetDataRow() As clsDbAccountType.clsDrAccountType

		Dim drReturn As clsDbAccountType.clsDrAccountType = Nothing

		Try
			Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]"

			Using scConnection As SqlConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
					cmdToExecute.CommandTimeout = 15
					' The adapter fills the typed table, and Fill opens no connection of its own
					' because the connection is already open.
					Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
						Using dtResult As clsDbAccountType.clsDtAccountType = New clsDbAccountType.clsDtAccountType()
							daAdapter.Fill(dtResult)
							' The DirectCast works because a clsDtAccountType produces
							' clsDrAccountType rows. The row is taken before the Using blocks end,
							' and on zero rows drReturn keeps its Nothing.
							If dtResult.Rows.Count > 0 Then drReturn = DirectCast(dtResult.Rows(0), clsDbAccountType.clsDrAccountType)
						End Using		'dtResult
					End Using		'daAdapter
				End Using		'cmdToExecute
				scConnection.Close()
			End Using		'scConnection

		Catch ex As System.Threading.ThreadAbortException		'catch but ignore this one - we always get this error when we close the db after an export or import
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbAccountType.GetDataRow: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
		End Try

		Return drReturn

	End Function

	''' <summary>
	''' Returns the first row whose columns equal every given parameter value, joined with AND, or
	''' Nothing when none match. With no parameters it acts like the parameterless GetDataRow. A
	''' parameter whose value is DBNull never matches, since "= NULL" is not true in SQL.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbAccountType.clsDrAccountType

		Dim drReturn As clsDbAccountType.clsDrAccountType = Nothing

		Try
			Dim lstParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]"

			For Each prmParam As SqlParameter In aspParams			'make sure all the parameters have a leading '@'
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If
				' Trim strips '@' from both ends of the name, so "@Code" becomes the column
				' "[Code]". The clause still refers to the parameter by its full name.
				lstParams.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
			Next

			' For example, with @Code and @HQID this appends " WHERE [Code] = @Code AND [HQID] =
			' @HQID". The WHERE is added only when at least one condition exists.
			If lstParams.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstParams.ToArray(), " AND ")

			Using scConnection As SqlConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
					cmdToExecute.CommandTimeout = 15
					' The caller's parameters are added unchanged, so their values and types reach
					' the server exactly as built.
					cmdToExecute.Parameters.AddRange(aspParams)
					Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
						Using dtResult As clsDbAccountType.clsDtAccountType = New clsDbAccountType.clsDtAccountType()
							daAdapter.Fill(dtResult)
							If dtResult.Rows.Count > 0 Then drReturn = DirectCast(dtResult.Rows(0), clsDbAccountType.clsDrAccountType)
						End Using		'dtResult
					End Using		'daAdapter
				End Using		'cmdToExecute
				scConnection.Close()
			End Using		'scConnection

		Catch ex As System.Threading.ThreadAbortException		'catch but ignore this one - we always get this error when we close the db after an export or import
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbAccountType.GetDataRow: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
		End Try

		Return drReturn

	End Function

	Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbAccountType.clsDrAccountType

		Dim drReturn As clsDbAccountType.clsDrAccountType = Nothing

		Try
			Dim lstParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]"

			For Each prmParam As SqlParameter In aspParams			'make sure all the parameters have a leading '@'
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If
				' The operator is chosen from the runtime type of Value. Numbers, booleans, DBNull
				' and Nothing take the "=" branch.
				If TypeOf prmParam.Value Is String Then
					lstParams.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & prmParam.ParameterName)
				Else
					lstParams.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
				End If
			Next

			If lstParams.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstParams.ToArray(), " AND ")

			Using scConnection As SqlConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
					cmdToExecute.CommandTimeout = 15
					cmdToExecute.Parameters.AddRange(aspParams)
					Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
						Using dtResult As clsDbAccountType.clsDtAccountType = New clsDbAccountType.clsDtAccountType()
							daAdapter.Fill(dtResult)
							If dtResult.Rows.Count > 0 Then drReturn = DirectCast(dtResult.Rows(0), clsDbAccountType.clsDrAccountType)
						End Using		'dtResult
					End Using		'daAdapter
				End Using		'cmdToExecute
				scConnection.Close()
			End Using		'scConnection

		Catch ex As System.Threading.ThreadAbortException		'catch but ignore this one - we always get this error when we close the db after an export or import
			Throw

		Catch ex As Exception
			' The message reuses the GetDataRow prefix, so errors from this method read as if they
			' came from GetDataRow.
			Throw New System.ApplicationException("clsDbAccountType.GetDataRow: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
		End Try

		Return drReturn

	End Function

	''' <summary>
	''' Looks a row up by its ID and returns Nothing when no row has that ID.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal intID As Int32) As clsDbAccountType.clsDrAccountType

		Dim drReturn As clsDbAccountType.clsDrAccountType = Nothing

		Try
			Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType] WHERE [ID] = @ID"

			Using scConnection As SqlConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
					cmdToExecute.CommandTimeout = 15
					' AddWithValue infers the parameter type from the Int32 argument, which sends
					' it as int, the same type the Update methods declare explicitly.
					cmdToExecute.Parameters.AddWithValue("@ID", intID)
					Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
						Using dtResult As clsDbAccountType.clsDtAccountType = New clsDbAccountType.clsDtAccountType()
							daAdapter.Fill(dtResult)
							If dtResult.Rows.Count > 0 Then drReturn = DirectCast(dtResult.Rows(0), clsDbAccountType.clsDrAccountType)
						End Using		'dtResult
					End Using		'daAdapter
				End Using		'cmdToExecute
				scConnection.Close()
			End Using		'scConnection

		Catch ex As System.Threading.ThreadAbortException		'catch but ignore this one - we always get this error when we close the db after an export or import
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbAccountType.GetDataRow: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
		End Try

		Return drReturn

	End Function

#End Region

#Region " Get a table from AccountType "

	''' <summary>
	''' Returns every row of AccountType in a new typed table. An empty table yields an empty table,
	''' not Nothing, because errors are thrown rather than returned.
	''' </summary>
	Friend Shared Function GetDataTable() As clsDbAccountType.clsDtAccountType

		Dim dtReturn As clsDbAccountType.clsDtAccountType = Nothing

		Try
			Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]"

			Using scConnection As SqlConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
					cmdToExecute.CommandTimeout = 15
					Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
						' The table is created outside any Using and is not disposed here, because
						' ownership passes to the caller.
						dtReturn = New clsDbAccountType.clsDtAccountType()
						daAdapter.Fill(dtReturn)
					End Using		'daAdapter
				End Using		'cmdToExecute
				' The Close is redundant with the End Using, which also closes the connection,
				' even when an exception leaves the block.
				scConnection.Close()
			End Using		'scConnection

		Catch ex As System.Threading.ThreadAbortException		'catch but ignore this one - we always get this error when we close the db after an export or import
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbAccountType.GetDataTable: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
		End Try

		Return dtReturn

	End Function

	''' <summary>
	''' Returns all rows, ordered by strOrderBy. A sort clause cannot be passed as a SqlParameter,
	''' so the text is checked against a pattern before it is concatenated into the SQL.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDbAccountType.clsDtAccountType

		Dim dtReturn As clsDbAccountType.clsDtAccountType = Nothing

		Try
			' The pattern accepts a comma-separated list of plain words or bracketed names,
			' optionally dotted and followed by ASC or DESC, in any case. "[Description] DESC,
			' Code" passes, while anything containing ';', quotes or parentheses fails. An empty
			' string passes, and Nothing skips the check, but both leave "ORDER BY" with no
			' column, which the server rejects.
			If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
			End If

			' strOrderBy is appended as written, so column names in it must exist in AccountType
			' or the server raises an error, which is then wrapped.
			Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType] ORDER BY " & strOrderBy

			Using scConnection As SqlConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
					cmdToExecute.CommandTimeout = 15
					Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
						dtReturn = New clsDbAccountType.clsDtAccountType()
						daAdapter.Fill(dtReturn)
					End Using		'daAdapter
				End Using		'cmdToExecute
				scConnection.Close()
			End Using		'scConnection

		Catch ex As System.Threading.ThreadAbortException		'catch but ignore this one - we always get this error when we close the db after an export or import
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbAccountType.GetDataTable: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
		End Try

		Return dtReturn

	End Function

	''' <summary>
	''' Returns all rows whose columns equal every given parameter value. With no parameters, it
	''' returns the whole table, like the parameterless overload.
	''' </summary>
	Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbAccountType.clsDtAccountType

		Dim dtReturn As clsDbAccountType.clsDtAccountType = Nothing

		Try
			Dim lstParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]"

			For Each prmParam As SqlParameter In aspParams			'make sure all the parameters have a leading '@'
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If
				' This builds the same "[Column] = @Column" clause as GetDataRow, so one set of
				' parameters works with both methods.
				lstParams.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
			Next

			If lstParams.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstParams.ToArray(), " AND ")

			Using scConnection As SqlConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
					cmdToExecute.CommandTimeout = 15
					cmdToExecute.Parameters.AddRange(aspParams)
					Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
						dtReturn = New clsDbAccountType.clsDtAccountType()
						daAdapter.Fill(dtReturn)
					End Using		'daAdapter
				End Using		'cmdToExecute
				scConnection.Close()
			End Using		'scConnection

		Catch ex As System.Threading.ThreadAbortException		'catch but ignore this one - we always get this error when we close the db after an export or import
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbAccountType.GetDataTable: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
		End Try

		Return dtReturn

	End Function

	''' <summary>
	''' Combines the equality filter of GetDataTable with the checked sort of GetDataTableSort. The
	''' filter parameters follow the sort text because a ParamArray must come last.
	''' </summary>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbAccountType.clsDtAccountType

		Dim dtReturn As clsDbAccountType.clsDtAccountType = Nothing

		Try
			Dim lstParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]"

			For Each prmParam As SqlParameter In aspParams			'make sure all the parameters have a leading '@'
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If
				lstParams.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
			Next

			' The WHERE clause is built before the sort is checked, but nothing runs until both
			' pass. A failed check throws before any connection opens.
			If lstParams.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstParams.ToArray(), " AND ")

			If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
				Throw New System.ApplicationException("Invalid sort order: " & strOrderBy)
			End If

			' ORDER BY must follow WHERE in the statement, which is why it is appended after the
			' filter. For example, "Code" with @HQID gives "... WHERE [HQID] = @HQID ORDER BY
			' Code".
			strSQL = strSQL & " ORDER BY " & strOrderBy

			Using scConnection As SqlConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
					cmdToExecute.CommandTimeout = 15
					cmdToExecute.Parameters.AddRange(aspParams)
					Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
						dtReturn = New clsDbAccountType.clsDtAccountType()
						daAdapter.Fill(dtReturn)
					End Using		'daAdapter
				End Using		'cmdToExecute
				scConnection.Close()
			End Using		'scConnection

		Catch ex As System.Threading.ThreadAbortException		'catch but ignore this one - we always get this error when we close the db after an export or import
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbAccountType.GetDataTable: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
		End Try

		Return dtReturn

	End Function

	Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbAccountType.clsDtAccountType

		Dim dtReturn As clsDbAccountType.clsDtAccountType = Nothing

		Try
			Dim lstParams As New List(Of String)
			Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]"

			For Each prmParam As SqlParameter In aspParams			'make sure all the parameters have a leading '@'
				If Not prmParam.ParameterName.StartsWith("@") Then
					Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
				End If
				If TypeOf prmParam.Value Is String Then
					lstParams.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & prmParam.ParameterName)
				Else
					lstParams.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
				End If
			Next

			' With no parameters, no WHERE is added, so the whole table is returned.
			If lstParams.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstParams.ToArray(), " AND ")

			Using scConnection As SqlConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
					cmdToExecute.CommandTimeout = 15
					cmdToExecute.Parameters.AddRange(aspParams)
					Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
						' The table is filled only after the connection, command and adapter are
						' all in place. If Fill fails, the general Catch wraps the error and the
						' partly filled table is not returned.
						dtReturn = New clsDbAccountType.clsDtAccountType()
						daAdapter.Fill(dtReturn)
					End Using		'daAdapter
				End Using		'cmdToExecute
				scConnection.Close()
			End Using		'scConnection

		Catch ex As System.Threading.ThreadAbortException		'catch but ignore this one - we always get this error when we close the db after an export or import
			Throw

		Catch ex As Exception
			Throw New System.ApplicationException("clsDbAccountType.GetDataTable: Error retrieving data from table ""AccountType"": " & ex.Message, ex)
		End Try

		Return dtReturn

	End Function

#End Region

End Class
