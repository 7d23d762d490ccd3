' Reads, deletes and filters rows of the SignatureCapture table and defines the typed table that
' holds them. The Get methods build a SELECT over the same seven columns, add a WHERE clause from
' the caller's SqlParameter objects, and fill a new clsDsSignatureCapture through a SqlDataAdapter
' on the caller's connection and transaction. The Delete overloads remove one row by ID, either on
' a connection they open from the settings or on one the caller supplies. The Lookup methods
' filter a clsDtSignatureCapture already in memory with DataTable.Select, so they never touch the
' database. Every method rethrows ThreadAbortException unchanged and wraps any other error in an
' ApplicationException that keeps the original as its inner exception.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Runtime.Serialization
Imports System.Text.RegularExpressions
Imports System.Threading

Partial Friend NotInheritable Class clsDbSignatureCapture

	Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsSignatureCapture
		Dim dsResult As clsDsSignatureCapture
		Try
			Dim lstConditions As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
			For Each spParam As SqlParameter In aspParams
				' A name without the leading '@' would not match its placeholder in the SQL, so it
				' is rejected before any SQL is built.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					' Trim("@"c) strips '@' from both ends of the name, so the text in brackets
					' must be the exact column name.
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstConditions.Count > 0 Then strSql = strSql & " WHERE " & Join(lstConditions.ToArray(), " AND ")
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				' Fifteen seconds, after which SqlClient raises a timeout error that the Catch
				' below wraps.
				scCommand.CommandTimeout = 15
				' The caller's parameter objects join this command's collection. SqlClient rejects
				' a parameter that already belongs to another collection, so callers pass new
				' SqlParameter instances on each call.
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					dsResult = New clsDsSignatureCapture()
					' The rows go into the "SignatureCapture" table of the new dataset. When
					' nothing matches, the table is empty and the dataset is still returned.
					sdaAdapter.Fill(dsResult, "SignatureCapture")
				End Using
			End Using
		Catch exAbort As ThreadAbortException
			' Rethrown as is so a thread abort is not turned into an ApplicationException by the
			' general handler below.
			Throw
		Catch ex As Exception
			' The inner exception keeps the SqlException or other original error and its stack
			' trace for the caller.
			Throw New ApplicationException("clsDbSignatureCapture.GetDataSet: Error retrieving data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try
		' dsResult is set only inside the Try, but every failure path throws, so a returned value
		' has always been filled.
		Return dsResult
	End Function

	''' <summary>
	''' Builds the same LIKE and equality filter as GetDataSetLike and then adds an optional ORDER
	''' BY. For example, "StoreID DESC, [ID]" passes the check below and is appended after the WHERE
	''' clause.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsSignatureCapture
		Dim dsResult As clsDsSignatureCapture
		Try
			Dim lstConditions As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstConditions.Count > 0 Then strSql = strSql & " WHERE " & Join(lstConditions.ToArray(), " AND ")
			' The sort text is joined into the SQL as it stands, so only word characters, spaces,
			' square brackets, commas and dots are let through. Nothing is checked as an empty
			' string, and blank text leaves out the ORDER BY.
			If Not Regex.IsMatch(If(strOrderBy, String.Empty), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
			' Appended after the WHERE clause because SQL requires ORDER BY to come last.
			If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql = strSql & " ORDER BY " & strOrderBy
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					dsResult = New clsDsSignatureCapture()
					sdaAdapter.Fill(dsResult, "SignatureCapture")
				End Using
			End Using
		Catch exAbort As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetDataSet: Error retrieving data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try
		Return dsResult
	End Function

	''' <summary>
	''' Loads the row whose ID equals intID into a new dataset. The ID is sent as a parameter, not
	''' pasted into the text.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsSignatureCapture
		Dim dsResult As clsDsSignatureCapture
		Try
			Dim strSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture] WHERE [ID] = @ID"
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					dsResult = New clsDsSignatureCapture()
					sdaAdapter.Fill(dsResult, "SignatureCapture")
				End Using
			End Using
		Catch exAbort As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetDataSet: Error retrieving data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try
		Return dsResult
	End Function

	''' <summary>
	''' Runs the same single-ID query as GetDataSet. When no row has that ID, the dataset comes back
	''' with an empty table, not Nothing.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsSignatureCapture
		Dim dsResult As clsDsSignatureCapture
		Try
			Dim strSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture] WHERE [ID] = @ID"
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					dsResult = New clsDsSignatureCapture()
					sdaAdapter.Fill(dsResult, "SignatureCapture")
				End Using
			End Using
		Catch exAbort As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetRecord: Error retrieving data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try
		Return dsResult
	End Function

	''' <summary>
	''' Every parameter gives an equality test, strings included, so '%' or '_' in a string value is
	''' matched as a literal character.
	''' </summary>
	Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsSignatureCapture
		Dim dsResult As clsDsSignatureCapture
		Try
			Dim lstConditions As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstConditions.Count > 0 Then strSql = strSql & " WHERE " & Join(lstConditions.ToArray(), " AND ")
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					dsResult = New clsDsSignatureCapture()
					sdaAdapter.Fill(dsResult, "SignatureCapture")
				End Using
			End Using
		Catch exAbort As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetRecord: Error retrieving data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try
		Return dsResult
	End Function

	''' <summary>
	''' Uses the same rules as GetDataSetLike: LIKE for string values and '=' for everything else,
	''' joined with AND.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsSignatureCapture
		Dim dsResult As clsDsSignatureCapture
		Try
			Dim lstConditions As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] FROM [SignatureCapture]"
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstConditions.Count > 0 Then strSql = strSql & " WHERE " & Join(lstConditions.ToArray(), " AND ")
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddRange(aspParams)
				Using sdaAdapter As New SqlDataAdapter(scCommand)
					dsResult = New clsDsSignatureCapture()
					sdaAdapter.Fill(dsResult, "SignatureCapture")
				End Using
			End Using
		Catch exAbort As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSignatureCapture.GetRecord: Error retrieving data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try
		Return dsResult
	End Function

	''' <summary>
	''' Opens its own connection from the settings and runs without a transaction, so the delete
	''' stands on its own and cannot be rolled back together with other work.
	''' </summary>
	Friend Shared Sub Delete(ByVal intID As Integer)
		Try
			Dim strSql As String = "DELETE FROM [SignatureCapture] WHERE [ID] = @ID"
			Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				scConnection.Open()
				Using scCommand As New SqlCommand(strSql, scConnection)
					scCommand.CommandTimeout = 15
					scCommand.Parameters.AddWithValue("@ID", intID)
					' The affected-row count is ignored, so an ID that does not exist deletes
					' nothing and raises no error.
					scCommand.ExecuteNonQuery()
				End Using
				scConnection.Close()
			End Using
		Catch exAbort As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSignatureCapture.Delete: Error deleting data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' The caller's connection must already be open. No transaction is attached, and SqlClient
	''' refuses to run a command without one on a connection that has a pending local transaction;
	''' use the overload that takes a transaction in that case.
	''' </summary>
	Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)
		Try
			Dim strSql As String = "DELETE FROM [SignatureCapture] WHERE [ID] = @ID"
			Using scCommand As New SqlCommand(strSql, scConnection)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)
				scCommand.ExecuteNonQuery()
			End Using
		Catch exAbort As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSignatureCapture.Delete: Error deleting data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Runs on the caller's transaction, so the delete is kept or undone when the caller commits or
	''' rolls back.
	''' </summary>
	Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)
		Try
			Dim strSql As String = "DELETE FROM [SignatureCapture] WHERE [ID] = @ID"
			Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
				scCommand.CommandTimeout = 15
				scCommand.Parameters.AddWithValue("@ID", intID)
				scCommand.ExecuteNonQuery()
			End Using
		Catch exAbort As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSignatureCapture.Delete: Error deleting data from table ""SignatureCapture"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Turns the parameters into a DataTable.Select filter on rows already in dtTable and returns
	''' the first match, or Nothing. Substring(1) drops only the first character of the name, which
	''' the check below requires to be '@'.
	''' </summary>
	Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtSignatureCapture, ByVal ParamArray aspParams As SqlParameter()) As clsDrSignatureCapture
		Dim adrRows As clsDrSignatureCapture()
		Dim lstFilter As New List(Of String)
		Try
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					' Single quotes in the value are doubled for the filter syntax, so O'Brien
					' becomes 'O''Brien'.
					lstFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
				ElseIf TypeOf spParam.Value Is Boolean Then
					lstFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
				ElseIf TypeOf spParam.Value Is DateTime Then
					' The DateTimeFormat provider formats the value in the invariant
					' month/day/year form, which is the form the filter parser reads between '#'
					' marks.
					lstFilter.Add(String.Format(CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
				ElseIf IsNumeric(spParam.Value) Then
					' The invariant NumberFormat writes a dot as the decimal separator, for
					' example 2.5, whatever the current culture.
					lstFilter.Add(String.Format(CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
				Else
					' Any value type not matched above stops the lookup with an error naming the
					' type and field.
					Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType().ToString() & "' on field [" & spParam.ParameterName.Substring(1) & "]")
				End If
			Next
			' With no parameters the filter is empty and Select returns every row.
			adrRows = CType(dtTable.Select(String.Join(" AND ", lstFilter.ToArray())), clsDrSignatureCapture())
			If adrRows Is Nothing OrElse adrRows.Length = 0 Then Return Nothing
			' Only the first match in Select's order is returned, and any further matches are
			' ignored.
			Return adrRows(0)
		Catch exAbort As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSignatureCapture.LookupDataRowFromTable: Error filtering data in table ""SignatureCapture"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Applies the same filter rules as LookupDataRowFromTable but copies every matching row into a
	''' new table, which is empty, not Nothing, when nothing matches.
	''' </summary>
	Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtSignatureCapture, ByVal ParamArray aspParams As SqlParameter()) As clsDtSignatureCapture
		Dim adrRows As clsDrSignatureCapture()
		Dim dtResult As clsDtSignatureCapture
		Dim lstFilter As New List(Of String)
		Try
			dtResult = New clsDtSignatureCapture()
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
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
			adrRows = CType(dtTable.Select(String.Join(" AND ", lstFilter.ToArray())), clsDrSignatureCapture())
			If Not adrRows Is Nothing Then
				For Each drRow As clsDrSignatureCapture In adrRows
					' ImportRow copies the row's values and row state into dtResult, so later
					' edits to the result do not change the rows in dtTable.
					dtResult.ImportRow(drRow)
				Next
			End If
		Catch exAbort As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbSignatureCapture.LookupDataTableFromTable: Error filtering data in table ""SignatureCapture"": " & ex.Message, ex)
		End Try
		Return dtResult
	End Function

	Partial Friend Class clsDtSignatureCapture
		Inherits TypedTableBase(Of clsDrSignatureCapture)

		''' <summary>
		''' The table name is set first, and InitClass runs between BeginInit and EndInit so the
		''' table's setup is completed as one step.
		''' </summary>
		Public Sub New()
			Me.TableName = "SignatureCapture"
			Me.BeginInit()
			Me.InitClass()
			Me.EndInit()
		End Sub

		''' <summary>
		''' Copies the settings of an existing table. CaseSensitive, Locale and Namespace are copied
		''' only when they differ from the owning DataSet's, so otherwise the table keeps the values
		''' it inherits. The source table must belong to a DataSet, because its DataSet properties
		''' are read.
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
		''' Used when the table is deserialized. InitVars runs after the base constructor has
		''' restored the table from the stream.
		''' </summary>
		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
			Me.InitVars()
		End Sub

		''' <summary>
		''' Each column property returns a field of this class, so the columns can be reached
		''' without name lookups.
		''' </summary>
		Public ReadOnly Property IDColumn() As DataColumn
			Get
				Return Me.m_dcID
			End Get
		End Property

		Public ReadOnly Property StoreIDColumn() As DataColumn
			Get
				Return Me.m_dcStoreID
			End Get
		End Property

		Public ReadOnly Property TenderEntryIDColumn() As DataColumn
			Get
				Return Me.m_dcTenderEntryID
			End Get
		End Property

		Public ReadOnly Property ScaleWidthColumn() As DataColumn
			Get
				Return Me.m_dcScaleWidth
			End Get
		End Property

		Public ReadOnly Property ScaleHeightColumn() As DataColumn
			Get
				Return Me.m_dcScaleHeight
			End Get
		End Property

		Public ReadOnly Property SignatureColumn() As DataColumn
			Get
				Return Me.m_dcSignature
			End Get
		End Property

		Public ReadOnly Property DBTimeStampColumn() As DataColumn
			Get
				Return Me.m_dcDBTimeStamp
			End Get
		End Property

		''' <summary>
		''' A shortcut for Rows.Count, so it includes rows in every state that are still in the
		''' collection.
		''' </summary>
		Public ReadOnly Property Count() As Integer
			Get
				Return Me.Rows.Count
			End Get
		End Property

	End Class

End Class
