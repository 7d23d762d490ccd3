Imports System.Data.SqlClient
Imports System.Runtime.Serialization

Partial Friend NotInheritable Class clsDbTouchScreenKeyboard

#Region " GetDataSetLikeSort() Method "

    ''' <summary>
    ''' Uses the same filter rules as GetRecordLike and adds a required sort order.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) _
     As clsDsTouchScreenKeyboard
        ' Purpose : Returns a DataSet containing the records from the "TouchScreenKeyboard" table matching the specified WHERE and ORDER BY clauses.
        ' Inputs  : (The field names for the ORDER BY clause, a list of parameters for the WHERE clause, and a transaction or connection)
        ' Returns : A DataSet containing the required data.
        ' Notes   : This function assumes that the connection to the database will be left open.

        Try
            Dim lstConstraints As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' The column name comes from the parameter name, so "@Name" filters on [Name]
                ' and must name a real column or the query fails. Trim removes '@' from both
                ' ends of the name.
                If Not spParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    ' String values are compared with LIKE, so the caller puts any wildcards
                    ' in the value. For example, "Main%" matches "Main Menu"; without
                    ' wildcards the test acts like equality.
                    lstConstraints.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstConstraints.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            Dim strSQL As String = _
             "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"
            ' With no parameters there is no WHERE clause and the whole table is returned.
            If lstConstraints.Count > 0 Then strSQL &= " WHERE " & Join(lstConstraints.ToArray(), " AND ")
            ' strOrderBy is appended as-is, so it must be a valid SQL field list such as
            ' "[Name], [ID]". An empty string leaves a bare ORDER BY and the query fails.
            strSQL &= " ORDER BY " & strOrderBy
            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The timeout is in seconds. A query running longer than 15 seconds raises an
                ' SqlException, which the catch below wraps.
                cmdSelect.CommandTimeout = 15
                ' The caller's SqlParameter objects are attached directly, not copied. ADO.NET
                ' rejects a parameter that already belongs to another command's collection, so
                ' each call needs fresh parameter objects.
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    ' Setup the data adapter
                    GetDataSetLikeSort = New clsDsTouchScreenKeyboard
                    ' The table name sends the rows to the DataSet table of that name; if no
                    ' such table exists, Fill creates an untyped one.
                    daAdapter.Fill(GetDataSetLikeSort, "TouchScreenKeyboard")
                End Using
            End Using
        Catch Ex As System.Threading.ThreadAbortException
            ' Rethrown unwrapped so the abort keeps its own type instead of becoming an
            ' ApplicationException.
            Throw
        Catch Ex As Exception
            ' All other failures, timeouts included, are wrapped with the table name, and the
            ' original is kept as InnerException.
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataSet: Error retrieving data from table ""TouchScreenKeyboard"": " & Ex.Message, Ex)
        End Try
    End Function

#End Region

#Region " GetDataSet() Methods "

    ''' <summary>
    ''' Returns an empty table, not an error, when no row has this ID.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
     ByVal intID As Int32) As clsDsTouchScreenKeyboard
        ' Purpose : Returns a strongly-typed DataSet containing the single record in the "TouchScreenKeyboard" table matching the specified ID.
        ' Inputs  : The ID of the record.
        ' Returns : A strongly-typed DataSet containing the required record.

        Try
            Dim strSQL As String = _
             "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard] " & _
             "WHERE [ID] = @ID"
            ' Start the Select Command
            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' Add the parameters
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                ' Create the DataAdapter & DataSet
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    GetDataSet = New clsDsTouchScreenKeyboard
                    daAdapter.Fill(GetDataSet, "TouchScreenKeyboard")
                End Using
            End Using
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataSet: Error retrieving data from table ""TouchScreenKeyboard"": " & Ex.Message, Ex)
        End Try
    End Function

    ''' <summary>
    ''' Same query and result as GetDataSet; only the error message differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
     ByVal intID As Int32) As clsDsTouchScreenKeyboard
        ' Purpose : Returns a strongly-typed DataSet containing the single record in the "TouchScreenKeyboard" table matching the specified ID.
        ' Inputs  : The ID of the record.
        ' Returns : A strongly-typed DataSet containing the required record.

        Try
            Dim strSQL As String = _
             "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard] " & _
             "WHERE [ID] = @ID"
            ' Start the Select Command
            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' Add the parameters
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                ' Create the DataAdapter & DataSet
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    GetRecord = New clsDsTouchScreenKeyboard
                    daAdapter.Fill(GetRecord, "TouchScreenKeyboard")
                End Using
            End Using
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetRecord: Error retrieving data from table ""TouchScreenKeyboard"": " & Ex.Message, Ex)
        End Try
    End Function

    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsTouchScreenKeyboard
        ' Purpose : Return a strongly typed Data Set of the Records matching on the parameters specified
        ' Inputs  : The connection and the parameters to search for
        ' Returns : A Strongly typed Data Set containing the required record(s).

        Try
            Dim lstConstraints As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Every value, strings included, is compared with "=", unlike GetRecordLike. A
                ' DBNull value never matches any row, because "= NULL" is not true in SQL.
                lstConstraints.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strSQL As String = _
             "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"
            If lstConstraints.Count > 0 Then strSQL &= " WHERE " & Join(lstConstraints.ToArray(), " AND ")
            ' Start the Select Command
            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' add the parameters
                cmdSelect.Parameters.AddRange(aspParams)

                ' Create the DataAdapter & DataSet
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    GetRecord = New clsDsTouchScreenKeyboard
                    daAdapter.Fill(GetRecord, "TouchScreenKeyboard")
                End Using
            End Using
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetRecord: Error retrieving data from table ""TouchScreenKeyboard"": " & Ex.Message, Ex)
        End Try
    End Function

    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsTouchScreenKeyboard
        ' Purpose : Return a strongly typed Data Set of the Records matching on the "LIKE" parameters specified
        ' Inputs  : The connection and the parameters to search for
        ' Returns : A Strongly typed Data Set containing the required record(s).

        Try
            Dim lstConstraints As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Same LIKE-for-strings, equals-for-others rule as GetDataSetLikeSort.
                If TypeOf spParam.Value Is String Then
                    lstConstraints.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstConstraints.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            Dim strSQL As String = _
             "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"
            If lstConstraints.Count > 0 Then strSQL &= " WHERE " & Join(lstConstraints.ToArray(), " AND ")
            ' Start the Select Command
            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' add the parameters
                cmdSelect.Parameters.AddRange(aspParams)

                ' Create the DataAdapter & DataSet
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    GetRecordLike = New clsDsTouchScreenKeyboard
                    daAdapter.Fill(GetRecordLike, "TouchScreenKeyboard")
                End Using
            End Using
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetRecord: Error retrieving data from table ""TouchScreenKeyboard"": " & Ex.Message, Ex)
        End Try
    End Function

#End Region

#Region " Delete() Methods "

    ''' <summary>
    ''' Opens its own connection from Settings.RmsConnectionString, so the delete commits by
    ''' itself and joins no caller's transaction. An ID that does not exist deletes nothing and
    ''' raises no error.
    ''' </summary>
    Friend Shared Sub Delete(ByVal intID As Int32)
        ' Purpose : Delete the specified record
        ' Inputs  : The ID of the record.

        Try
            Dim strSQL As String = _
             "DELETE FROM [TouchScreenKeyboard] " & _
             "WHERE [ID] = @ID"
            Using cnConnection As New SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()

                ' Start the Delete Command
                Using cmdDelete As New SqlCommand(strSQL, cnConnection)
                    cmdDelete.CommandTimeout = 15
                    ' Add the parameters
                    cmdDelete.Parameters.AddWithValue("@ID", intID)
                    ' Excute the command
                    cmdDelete.ExecuteNonQuery()
                End Using
                cnConnection.Close()
            End Using
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.Delete: Error deleting data from table ""TouchScreenKeyboard"": " & Ex.Message, Ex)
        End Try
    End Sub

    ''' <summary>
    ''' This command has no transaction. If the connection has a pending local transaction,
    ''' ADO.NET throws, and the overload that takes stTransaction must be used instead.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Int32)
        ' Purpose : Delete the specified record
        ' Inputs  : The ID of the record.
        ' Notes   : Assumes the connection will be left open.
        Try
            Dim strSQL As String = _
             "DELETE FROM [TouchScreenKeyboard] " & _
             "WHERE [ID] = @ID"

            ' Start the Delete Command
            Using cmdDelete As New SqlCommand(strSQL, scConnection)
                cmdDelete.CommandTimeout = 15
                ' Add the parameters
                cmdDelete.Parameters.AddWithValue("@ID", intID)
                ' Excute the command
                cmdDelete.ExecuteNonQuery()
            End Using
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.Delete: Error deleting data from table ""TouchScreenKeyboard"": " & Ex.Message, Ex)
        End Try
    End Sub

    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Int32)
        ' Purpose : Delete the specified record
        ' Inputs  : The ID of the record.
        ' Notes   : Assumes the connection will be left open.
        Try
            Dim strSQL As String = _
             "DELETE FROM [TouchScreenKeyboard] " & _
             "WHERE [ID] = @ID"

            ' Start the Delete Command
            Using cmdDelete As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdDelete.CommandTimeout = 15
                ' Add the parameters
                cmdDelete.Parameters.AddWithValue("@ID", intID)
                ' Excute the command
                cmdDelete.ExecuteNonQuery()
            End Using
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.Delete: Error deleting data from table ""TouchScreenKeyboard"": " & Ex.Message, Ex)
        End Try
    End Sub

#End Region

#Region " Row Matching Methods "

    ''' <summary>
    ''' Builds a DataTable.Select filter expression, not SQL. The parameters only carry a column
    ''' name and a value, and the value is written into the expression text.
    ''' </summary>
    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtTouchScreenKeyboard, ByVal ParamArray aspParams() As SqlParameter) As clsDrTouchScreenKeyboard
        ' Purpose : Returns a DataRow from the DataTable that matches the specified WHERE clause.
        ' Inputs  : The Array of parameters whose values must all be met for row selection.
        ' Returns : The first matching row.
        ' Notes   : This does not require a call to the database, but rather works with an in memory data table.

        Try
            ' Construct a WHERE clause based on the criteria parameters
            Dim lstConstraints As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' The column name is the parameter name minus its first character, so "@ID"
                ' filters on the ID column.
                If Not spParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Single quotes in string values are doubled, so "Kid's Menu" becomes 'Kid''s
                ' Menu' inside the filter.
                If TypeOf spParam.Value Is String Then
                    ' String criterion
                    lstConstraints.Add(spParam.ParameterName.Substring(1) & " = '" & CType(spParam.Value, String).Replace("'", "''") & "'")
                ElseIf TypeOf spParam.Value Is Boolean Then
                    ' Boolean criterion
                    lstConstraints.Add(spParam.ParameterName.Substring(1) & " = '" & CType(spParam.Value, Boolean).ToString & "'")
                ElseIf TypeOf spParam.Value Is Date Then
                    ' Date criterion
                    lstConstraints.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                     spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    ' The invariant culture keeps '.' as the decimal separator, so 1.5 is
                    ' written as 1.5 even where the local culture uses a comma.
                    lstConstraints.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                     spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    ' DBNull and any other value that is not a string, boolean, date or number
                    ' ends here. The outer catch wraps this message.
                    Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType().ToString & _
                     "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next
            ' Look for the matching rows
            Dim drFound As clsDrTouchScreenKeyboard() = _
             dtTable.Select(String.Join(" AND ", lstConstraints.ToArray()))
            ' With no parameters the filter is empty and Select returns every row, so the
            ' first row of the table is returned.
            If drFound Is Nothing OrElse drFound.Length = 0 Then
                ' Not present in table
                Return Nothing
            Else
                ' Only the first match is returned; any further matches are ignored.
                Return drFound(0)
            End If
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.LookupDataRowFromTable: Error filtering data in table ""TouchScreenKeyboard"": " & Ex.Message, Ex)
        End Try
    End Function

    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtTouchScreenKeyboard, ByVal ParamArray aspParams() As SqlParameter) As clsDtTouchScreenKeyboard
        ' Purpose : Returns a DataTable of the rows from the DataTable that match the specified WHERE clause.
        ' Inputs  : The Array of parameters whose values must all be met for row selection.
        ' Returns : The matching rows.
        ' Notes   : This does not require a call to the database, but rather works with an in memory data table.

        Try
            ' Construct a WHERE clause based on the criteria parameters
            Dim lstConstraints As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    ' String criterion
                    lstConstraints.Add(spParam.ParameterName.Substring(1) & " = '" & CType(spParam.Value, String).Replace("'", "''") & "'")
                ElseIf TypeOf spParam.Value Is Boolean Then
                    ' Boolean criterion
                    lstConstraints.Add(spParam.ParameterName.Substring(1) & " = '" & CType(spParam.Value, Boolean).ToString & "'")
                ElseIf TypeOf spParam.Value Is Date Then
                    ' Date criterion
                    lstConstraints.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                     spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    lstConstraints.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                     spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType().ToString & _
                     "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next
            ' Returned even when nothing matches, so callers get an empty table rather than
            ' Nothing.
            Dim dtReturn As New clsDtTouchScreenKeyboard
            ' Look for the matching rows
            Dim drFound As clsDrTouchScreenKeyboard() = _
             dtTable.Select(String.Join(" AND ", lstConstraints.ToArray()))
            If Not drFound Is Nothing Then
                ' Present in table
                For Each drItem As clsDrTouchScreenKeyboard In drFound
                    ' ImportRow copies the values and row state into dtReturn and leaves
                    ' dtTable's rows untouched, so edits to the result do not reach the source
                    ' table.
                    dtReturn.ImportRow(drItem)
                Next
            End If
            Return dtReturn
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.LookupDataTableFromTable: Error filtering data in table ""TouchScreenKeyboard"": " & Ex.Message, Ex)
        End Try
    End Function

#End Region

    Partial Friend Class clsDtTouchScreenKeyboard
        Inherits TypedTableBase(Of clsDrTouchScreenKeyboard)

#Region " Column Member Variables "
        ''' <summary>
        ''' Set by InitClass or InitVars; until then the column properties return Nothing.
        ''' </summary>
        Private m_dcID As DataColumn
        Private m_dcName As DataColumn
        Private m_dcLastUpdated As DataColumn
        Private m_dcDBTimeStamp As DataColumn
#End Region

#Region " Row Changing Event Declarations "
        Public Event TouchScreenKeyboardRowChanging As TouchScreenKeyboardRowChangeEventHandler
        Public Event TouchScreenKeyboardRowChanged As TouchScreenKeyboardRowChangeEventHandler
        Public Event TouchScreenKeyboardRowDeleting As TouchScreenKeyboardRowChangeEventHandler
        Public Event TouchScreenKeyboardRowDeleted As TouchScreenKeyboardRowChangeEventHandler
#End Region

        Public Sub New()
            MyBase.New()
            Me.TableName = "TouchScreenKeyboard"
            ' BeginInit and EndInit bracket InitClass so that column and constraint setup
            ' finishes before the table is used.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings, not columns or rows. Case sensitivity, locale and
        ''' namespace are taken only where they differ from the owning DataSet, so table.DataSet
        ''' must not be Nothing.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by culture name, for example "en-US".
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
        ''' The base constructor restores the columns from the serialized data. InitVars then
        ''' rebinds the column fields to them; without it the column properties would return
        ''' Nothing.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

#Region " Column Properties "

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return m_dcID
            End Get
        End Property

        Public ReadOnly Property NameColumn() As DataColumn
            Get
                Return m_dcName
            End Get
        End Property

        Public ReadOnly Property LastUpdatedColumn() As DataColumn
            Get
                Return m_dcLastUpdated
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return m_dcDBTimeStamp
            End Get
        End Property

#End Region

#Region " Collection Methods "

        Public ReadOnly Property Count() As Integer
            Get
                Return Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' index runs from 0 to Count - 1.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrTouchScreenKeyboard
            Get
                Return CType(Rows(index), clsDrTouchScreenKeyboard)
            End Get
        End Property

#End Region

    End Class

End Class
