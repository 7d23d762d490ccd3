' Reads, deletes and filters rows of the NORLELIA_ProjectConfiguration table through ADO.NET, and
' defines the typed DataTable that holds the rows. The SELECT methods always fetch the same four
' columns and build their WHERE clause from the names of the SqlParameter objects the caller
' passes in. They run on the caller's connection and transaction and fill a fresh
' clsDsNORLELIA_ProjectConfiguration. The Delete overloads either open their own connection from
' settings or reuse one the caller supplies. The two Lookup methods filter an already-filled typed
' table in memory with a DataTable.Select expression, and every method rethrows
' ThreadAbortException untouched while wrapping any other failure in an ApplicationException that
' keeps the original as its inner exception.
Imports System.Data.SqlClient
Imports System.Globalization

Partial Friend NotInheritable Class clsDbNORLELIA_ProjectConfiguration

#Region "Partial Class - Do not modify these methods in this file."

#Region "Database Methods"

	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_ProjectConfiguration
		Dim dsResult As clsDsNORLELIA_ProjectConfiguration
		Dim lstWhere As List(Of String)
		Dim spParam As SqlParameter
		Dim strSql As String
		Try
			lstWhere = New List(Of String)
			strSql = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"
			For Each spParam In aspParams
				' The leading '@' is required because the same name must work as a T-SQL
				' placeholder and, once trimmed, as a bare bracketed column name.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			' With no parameters there is no WHERE clause, so the whole table is returned.
			If lstWhere.Count > 0 Then strSql = strSql & " WHERE " & Join(lstWhere.ToArray(), " AND ")
			Dim astrColumns() As String = New String() {"ID", "ProviderID", "Options", "DBTimeStamp"}
			' The sort text is pasted into the SQL, so each comma-separated part is checked first.
			' A part must be one known column, brackets allowed, optionally followed by ASC or
			' DESC, in any case. "ProviderID DESC, [ID]" passes, while "ID DESC X" or an empty
			' string (which gives zero tokens) throws.
			For Each strOrderPart As String In strOrderBy.Split(","c)
				Dim astrTokens() As String = strOrderPart.Trim().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
				If astrTokens.Length = 0 OrElse astrTokens.Length > 2 OrElse Not astrColumns.Contains(astrTokens(0).Trim("["c, "]"c), StringComparer.OrdinalIgnoreCase) OrElse (astrTokens.Length = 2 AndAlso Not New String() {"ASC", "DESC"}.Contains(astrTokens(1), StringComparer.OrdinalIgnoreCase)) Then
					Throw New ApplicationException("Invalid sort order: " & strOrderBy)
				End If
			Next
			' Only text that passed the check above reaches this concatenation, and it is appended
			' exactly as the caller wrote it.
			strSql = strSql & " ORDER BY " & strOrderBy
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				' The timeout is 15 seconds per command, the same in every method here.
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					dsResult = New clsDsNORLELIA_ProjectConfiguration()
					' If the connection is closed, SqlDataAdapter.Fill opens it and closes it
					' again afterwards. The table name given here decides which DataTable in the
					' dataset receives the rows.
					sdaAdapter.Fill(dsResult, "NORLELIA_ProjectConfiguration")
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			' ThreadAbortException is rethrown as-is so that it is not hidden inside the
			' ApplicationException wrapper below.
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataSet: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try
		Return dsResult
	End Function

	''' <summary>
	''' Fetches at most the rows whose ID equals intID. When no row matches, the returned dataset
	''' has an empty table rather than Nothing.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsNORLELIA_ProjectConfiguration
		Dim dsResult As clsDsNORLELIA_ProjectConfiguration
		Dim strSql As String
		Try
			strSql = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration] WHERE [ID] = @ID"
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					dsResult = New clsDsNORLELIA_ProjectConfiguration()
					sdaAdapter.Fill(dsResult, "NORLELIA_ProjectConfiguration")
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataSet: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try
		Return dsResult
	End Function

	''' <summary>
	''' Runs the same query as GetDataSet(intID); only the prefix of the wrapped error message
	''' differs.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsNORLELIA_ProjectConfiguration
		Dim dsResult As clsDsNORLELIA_ProjectConfiguration
		Dim strSql As String
		Try
			strSql = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration] WHERE [ID] = @ID"
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					dsResult = New clsDsNORLELIA_ProjectConfiguration()
					sdaAdapter.Fill(dsResult, "NORLELIA_ProjectConfiguration")
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetRecord: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try
		Return dsResult
	End Function

	''' <summary>
	''' Unlike the Like variants, every parameter is compared with =, even string values. So '%' in
	''' a value is matched literally, and because there is no ORDER BY the row order is left to the
	''' server.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_ProjectConfiguration
		Dim dsResult As clsDsNORLELIA_ProjectConfiguration
		Dim lstWhere As List(Of String)
		Dim spParam As SqlParameter
		Dim strSql As String
		Try
			lstWhere = New List(Of String)
			strSql = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then strSql = strSql & " WHERE " & Join(lstWhere.ToArray(), " AND ")
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					dsResult = New clsDsNORLELIA_ProjectConfiguration()
					sdaAdapter.Fill(dsResult, "NORLELIA_ProjectConfiguration")
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetRecord: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try
		Return dsResult
	End Function

	''' <summary>
	''' Builds the same LIKE/= clause as GetDataSetLikeSort but adds no ORDER BY.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_ProjectConfiguration
		Dim dsResult As clsDsNORLELIA_ProjectConfiguration
		Dim lstWhere As List(Of String)
		Dim spParam As SqlParameter
		Dim strSql As String
		Try
			lstWhere = New List(Of String)
			strSql = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then strSql = strSql & " WHERE " & Join(lstWhere.ToArray(), " AND ")
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					dsResult = New clsDsNORLELIA_ProjectConfiguration()
					sdaAdapter.Fill(dsResult, "NORLELIA_ProjectConfiguration")
				End Using
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetRecord: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try
		Return dsResult
	End Function

	''' <summary>
	''' Opens its own connection from modDeclarations.Settings.RmsConnectionString, so the delete
	''' commits on its own, outside any transaction the caller holds. An ID with no row deletes
	''' nothing and raises no error, because the affected count is ignored.
	''' </summary>
	Friend Shared Sub Delete(ByVal intID As Integer)
		Dim strSql As String
		Try
			strSql = "DELETE FROM [NORLELIA_ProjectConfiguration] WHERE [ID] = @ID"
			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddWithValue("@ID", intID)
					scCommand.ExecuteNonQuery()
				End Using
				' The explicit Close happens only on success; on an exception the Using block
				' still disposes the connection.
				scConnection.Close()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.Delete: Error deleting data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' The caller's connection must already be open, since ExecuteNonQuery does not open it. If
	''' that connection has a pending local transaction, SqlCommand refuses a command with no
	''' transaction set, so use the overload below instead.
	''' </summary>
	Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)
		Try
			Dim strSql As String = "DELETE FROM [NORLELIA_ProjectConfiguration] WHERE [ID] = @ID"
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)
				scCommand.ExecuteNonQuery()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.Delete: Error deleting data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' The delete joins the caller's transaction, so it takes effect only when the caller commits,
	''' and a rollback undoes it.
	''' </summary>
	Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)
		Try
			Dim strSql As String = "DELETE FROM [NORLELIA_ProjectConfiguration] WHERE [ID] = @ID"
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)
				scCommand.ExecuteNonQuery()
			End Using
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.Delete: Error deleting data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try
	End Sub

	Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtNORLELIA_ProjectConfiguration, ByVal ParamArray aspParams() As SqlParameter) As clsDrNORLELIA_ProjectConfiguration
		Dim adrRows() As clsDrNORLELIA_ProjectConfiguration
		Dim lstFilter As New List(Of String)
		Dim spParam As SqlParameter
		Try
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					' Single quotes are doubled so a quote inside the value cannot end the
					' expression's string literal.
					lstFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
				ElseIf TypeOf spParam.Value Is Boolean Then
					' CStr on a Boolean yields "True" or "False", which is then compared as a
					' quoted literal.
					lstFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
				ElseIf TypeOf spParam.Value Is DateTime Then
					' The DateTime is formatted with invariant-culture rules inside #...#
					' delimiters, so the filter text does not depend on the thread's current
					' culture.
					lstFilter.Add(String.Format(CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
				ElseIf IsNumeric(spParam.Value) Then
					lstFilter.Add(String.Format(CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
				Else
					Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType().ToString() & "' on field [" & spParam.ParameterName.Substring(1) & "]")
				End If
			Next
			' With no parameters the joined filter is an empty string, and Select("") matches
			' every row, so the first row of the table is returned.
			adrRows = CType(dtTable.Select(String.Join(" AND ", lstFilter.ToArray())), clsDrNORLELIA_ProjectConfiguration())
			If adrRows Is Nothing OrElse adrRows.Length = 0 Then Return Nothing
			Return adrRows(0)
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.LookupDataRowFromTable: Error filtering data in table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Uses the same filter construction as LookupDataRowFromTable, but copies every match into a
	''' new typed table. dtTable itself is left unchanged.
	''' </summary>
	Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtNORLELIA_ProjectConfiguration, ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_ProjectConfiguration
		Dim adrRows() As clsDrNORLELIA_ProjectConfiguration
		Dim drRow As clsDrNORLELIA_ProjectConfiguration
		Dim dtResult As clsDtNORLELIA_ProjectConfiguration
		Dim lstFilter As New List(Of String)
		Dim spParam As SqlParameter
		Try
			' The result table is created before filtering, so a search with no matches returns an
			' empty table, not Nothing.
			dtResult = New clsDtNORLELIA_ProjectConfiguration()
			For Each spParam In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				If TypeOf spParam.Value Is String Then
					lstFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
				ElseIf TypeOf spParam.Value Is Boolean Then
					lstFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
				ElseIf TypeOf spParam.Value Is DateTime Then
					lstFilter.Add(String.Format(CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
				ElseIf IsNumeric(spParam.Value) Then
					lstFilter.Add(String.Format(CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
				Else
					Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType().ToString() & "' on field [" & spParam.ParameterName.Substring(1) & "]")
				End If
			Next
			adrRows = CType(dtTable.Select(String.Join(" AND ", lstFilter.ToArray())), clsDrNORLELIA_ProjectConfiguration())
			If adrRows IsNot Nothing Then
				For Each drRow In adrRows
					' ImportRow copies each row's values and RowState into dtResult, so later
					' edits to the copies do not affect dtTable.
					dtResult.ImportRow(drRow)
				Next
			End If
		Catch exThreadAbort As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.LookupDataTableFromTable: Error filtering data in table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
		End Try
		Return dtResult
	End Function

	Partial Friend Class clsDtNORLELIA_ProjectConfiguration
		Inherits TypedTableBase(Of clsDrNORLELIA_ProjectConfiguration)

		''' <summary>
		''' The table name is set before initialization. Column setup then runs between BeginInit
		''' and EndInit, so the table treats it as one batch of initialization.
		''' </summary>
		Public Sub New()
			MyBase.New()
			Me.TableName = "NORLELIA_ProjectConfiguration"
			Me.BeginInit()
			Me.InitClass()
			Me.EndInit()
		End Sub
		''' <summary>
		''' Copies settings from an existing table but takes CaseSensitive, Locale and Namespace
		''' only where they differ from that table's DataSet; otherwise they are left to be
		''' inherited. table.DataSet must not be Nothing, since it is read without a check, and no
		''' columns are copied here.
		''' </summary>
		Friend Sub New(ByVal table As DataTable)
			MyBase.New()
			Me.TableName = table.TableName
			If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
				Me.CaseSensitive = table.CaseSensitive
			End If
			If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
				Me.Locale = table.Locale
			End If
			If (table.Namespace <> table.DataSet.Namespace) Then
				Me.Namespace = table.Namespace
			End If
			Me.Prefix = table.Prefix
			Me.MinimumCapacity = table.MinimumCapacity
		End Sub
		''' <summary>
		''' Used for deserialization. The base constructor restores the table, then InitVars runs so
		''' the column fields refer to the restored columns.
		''' </summary>
		Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
			Me.InitVars()
		End Sub
		Public ReadOnly Property IDColumn() As DataColumn
			Get
				Return Me.m_dcID
			End Get
		End Property
		Public ReadOnly Property ProviderIDColumn() As DataColumn
			Get
				Return Me.m_dcProviderID
			End Get
		End Property
		Public ReadOnly Property OptionsColumn() As DataColumn
			Get
				Return Me.m_dcOptions
			End Get
		End Property
		Public ReadOnly Property DBTimeStampColumn() As DataColumn
			Get
				Return Me.m_dcDBTimeStamp
			End Get
		End Property

		''' <summary>
		''' Shorthand for Rows.Count, the number of typed rows currently held.
		''' </summary>
		Public ReadOnly Property Count() As Integer
			Get
				Return Me.Rows.Count
			End Get
		End Property

		''' <summary>
		''' Casts the untyped row at the given index to the typed row class. An out-of-range index
		''' throws from the Rows collection.
		''' </summary>
		Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrNORLELIA_ProjectConfiguration
			Get
				Return CType(Me.Rows(index), clsDrNORLELIA_ProjectConfiguration)
			End Get
		End Property

		Public Event NORLELIA_ProjectConfigurationRowChanging As NORLELIA_ProjectConfigurationRowChangeEventHandler
		Public Event NORLELIA_ProjectConfigurationRowChanged As NORLELIA_ProjectConfigurationRowChangeEventHandler
	End Class

#End Region

#End Region

End Class
