' Reads and deletes rows of the RRTouch_LocalLayout table through ADO.NET, and filters rows
' already loaded into its typed table. Every select method builds one SELECT over the same eight
' columns. It may add a WHERE clause made from the caller's SqlParameter names and an ORDER BY
' from caller text, then lets a SqlDataAdapter fill a new clsDsRRTouch_LocalLayout under the table
' name "RRTouch_LocalLayout". The select methods and two of the delete methods run on the caller's
' connection, so they join whatever unit of work the caller has open; the parameterless Delete
' opens its own connection. LookupDataRowFromTable uses the same parameter-name convention but
' turns the values into a DataTable filter expression instead of SQL. Thread aborts pass through
' unchanged; any other failure is rethrown as an ApplicationException carrying the original as
' inner exception.
Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRRTouch_LocalLayout

#Region "Select"

    ''' <summary>
    ''' Gets a datatable containing all the records
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsRRTouch_LocalLayout
        Try
            ' The caller's text follows ORDER BY verbatim, so it must be valid T-SQL sort syntax
            ' such as "[Name] DESC, [Id]"; an empty string leaves a dangling ORDER BY, and the
            ' failing command surfaces as the wrapped ApplicationException below.
            Dim strQuery As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LocalLayout] ORDER BY " & strOrderBy
            Using cmdToExecute As SqlCommand = New SqlCommand(strQuery, scConnection, stTransaction)
                ' The timeout is in seconds and replaces the ADO.NET default of 30, so a slow read
                ' fails after 15 seconds instead of waiting longer.
                cmdToExecute.CommandTimeout = 15
                Using daTemp As New SqlDataAdapter(cmdToExecute)
                    ' The result is held in the function's implicit return variable; if Fill
                    ' throws, the caller gets only the exception and no partly filled dataset.
                    GetDataSetSort = New clsDsRRTouch_LocalLayout
                    ' Fill opens a closed connection itself and closes it again afterwards, but
                    ' leaves an already open connection open. The table name must match the typed
                    ' dataset's table so the rows land in its typed table instead of a newly added
                    ' untyped one.
                    daTemp.Fill(GetDataSetSort, "RRTouch_LocalLayout")
                End Using
            End Using
        Catch excError As System.Threading.ThreadAbortException
            ' Rethrown unwrapped so a thread abort is not disguised as a data error.
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataSet: Error retrieving data from table ""RRTouch_LocalLayout"": " & excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Gets a datatable containing all the records
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_LocalLayout
        Try
            Dim lstWhere As New List(Of String)
            Dim strQuery As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LocalLayout]"
            ' Each parameter name doubles as the column name: "@Id" becomes the condition "[Id] =
            ' @Id", so a name must start with "@" and the rest must be a real column of the table.
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim removes "@" from both ends, unlike the Substring(1) in
                ' LookupDataRowFromTable, which drops only the first character.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Conditions are ANDed: parameters @Id = 3 and @LayoutStyle = 1 produce "WHERE [Id] =
            ' @Id AND [LayoutStyle] = @LayoutStyle". With no parameters no WHERE is added and
            ' every row is returned.
            If lstWhere.Count > 0 Then strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            Using cmdToExecute As SqlCommand = New SqlCommand(strQuery, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                ' The same parameter objects whose names built the WHERE text are attached, so
                ' each placeholder gets its value. ADO.NET rejects a SqlParameter that already
                ' belongs to another command's collection, so each call needs its own parameter
                ' objects.
                cmdToExecute.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdToExecute)
                    GetDataSet = New clsDsRRTouch_LocalLayout
                    daTemp.Fill(GetDataSet, "RRTouch_LocalLayout")
                End Using
            End Using
        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataSet: Error retrieving data from table ""RRTouch_LocalLayout"": " & excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Gets a datatable containing all the records
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_LocalLayout
        Try
            Dim lstWhere As New List(Of String)
            Dim strQuery As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LocalLayout]"
            ' Names are checked before any SQL is sent, so one bad name fails the whole call
            ' without touching the database.
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' ORDER BY goes after the WHERE clause, as T-SQL requires; the sort text is inserted
            ' exactly as the caller wrote it.
            strQuery &= " ORDER BY " & strOrderBy
            Using cmdToExecute As SqlCommand = New SqlCommand(strQuery, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdToExecute)
                    GetDataSetSort = New clsDsRRTouch_LocalLayout
                    daTemp.Fill(GetDataSetSort, "RRTouch_LocalLayout")
                End Using
            End Using
        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataSet: Error retrieving data from table ""RRTouch_LocalLayout"": " & excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Gets a datatable containing all the records.
    ''' Parameters with String values will be searched
    ''' using LIKE instead of =
    ''' </summary>
    Friend Shared Overloads Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_LocalLayout
        Try
            Dim lstWhere As New List(Of String)
            Dim strQuery As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LocalLayout]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The choice depends on the runtime type of Value, not on the parameter's
                ' SqlDbType. A String value "Main%" gives "[Name] LIKE @Name" and matches names
                ' starting with Main, while an Integer value keeps "=". A string without wildcards
                ' behaves much like equality, but "%", "_" and "[" inside it act as LIKE patterns.
                If TypeOf (spParam.Value) Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            Using cmdToExecute As SqlCommand = New SqlCommand(strQuery, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdToExecute)
                    GetDataSetLike = New clsDsRRTouch_LocalLayout
                    daTemp.Fill(GetDataSetLike, "RRTouch_LocalLayout")
                End Using
            End Using
        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataSet: Error retrieving data from table ""RRTouch_LocalLayout"": " & excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Gets a datatable containing all the records.
    ''' Parameters with String values will be searched
    ''' using LIKE instead of =
    ''' </summary>
    Friend Shared Overloads Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_LocalLayout
        Try
            Dim lstWhere As New List(Of String)
            Dim strQuery As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LocalLayout]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Same LIKE-or-equals rule as GetDataSetLike; the ORDER BY below is appended after
                ' the finished WHERE clause.
                If TypeOf (spParam.Value) Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            strQuery &= " ORDER BY " & strOrderBy
            Using cmdToExecute As SqlCommand = New SqlCommand(strQuery, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdToExecute)
                    GetDataSetLikeSort = New clsDsRRTouch_LocalLayout
                    daTemp.Fill(GetDataSetLikeSort, "RRTouch_LocalLayout")
                End Using
            End Using
        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataSet: Error retrieving data from table ""RRTouch_LocalLayout"": " & excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Gets a datatable containing all the records
    ''' </summary>
    Friend Shared Overloads Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsRRTouch_LocalLayout
        Try
            ' Without parameters this reads the whole table, the same rows as GetDataSet with no
            ' parameters; nothing limits the result to one record.
            Dim strQuery As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LocalLayout]"
            Using cmdToExecute As SqlCommand = New SqlCommand(strQuery, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                Using daTemp As New SqlDataAdapter(cmdToExecute)
                    GetRecord = New clsDsRRTouch_LocalLayout
                    daTemp.Fill(GetRecord, "RRTouch_LocalLayout")
                End Using
            End Using
        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            ' The message names GetRecord, so failures here can be told apart from those of the
            ' GetDataSet family.
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetRecord: Error retrieving data from table ""RRTouch_LocalLayout"": " & excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Gets a datatable containing all the records
    ''' </summary>
    Friend Shared Overloads Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_LocalLayout
        Try
            Dim lstWhere As New List(Of String)
            Dim strQuery As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LocalLayout]"
            ' Builds the same equality-only WHERE clause as GetDataSet, so an empty parameter list
            ' again returns every row.
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            Using cmdToExecute As SqlCommand = New SqlCommand(strQuery, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdToExecute)
                    GetRecord = New clsDsRRTouch_LocalLayout
                    daTemp.Fill(GetRecord, "RRTouch_LocalLayout")
                End Using
            End Using
        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetRecord: Error retrieving data from table ""RRTouch_LocalLayout"": " & excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Gets a datatable containing all the records.
    ''' Parameters with String data type will be
    ''' serched using LIKE instead of =
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsRRTouch_LocalLayout
        Try
            Dim lstWhere As New List(Of String)
            Dim strQuery As String = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LocalLayout]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Like GetDataSetLike, String values switch to LIKE, so the caller supplies any
                ' wildcards inside the value.
                If TypeOf (spParam.Value) Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            Using cmdToExecute As SqlCommand = New SqlCommand(strQuery, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                ' The parameters must not already belong to another command, as in the other
                ' select methods.
                cmdToExecute.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdToExecute)
                    GetRecordLike = New clsDsRRTouch_LocalLayout
                    daTemp.Fill(GetRecordLike, "RRTouch_LocalLayout")
                End Using
            End Using
        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetRecord: Error retrieving data from table ""RRTouch_LocalLayout"": " & excError.Message, excError)
        End Try
    End Function

#End Region

#Region "Delete"

    ''' <summary>
    ''' Deletes all records from the table.
    ''' </summary>
    Friend Shared Sub Delete()
        Try
            ' There is no WHERE clause, so every row of the table is removed.
            Dim strQuery As String = "DELETE FROM [RRTouch_LocalLayout]"
            ' A fresh connection from the settings' RmsConnectionString is used, so this delete
            ' commits on its own and no transaction of the caller can roll it back.
            Using cnCurrent As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnCurrent.Open()
                Using cmdToExecute As New SqlCommand(strQuery, cnCurrent)
                    cmdToExecute.CommandTimeout = 15
                    ' ExecuteNonQuery returns the affected row count, which is discarded; deleting
                    ' from an empty table is not an error.
                    cmdToExecute.ExecuteNonQuery()
                End Using
                cnCurrent.Close()
            End Using
        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.Delete: Error deleting data from table ""RRTouch_LocalLayout"": " & excError.Message, excError)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes all records from the table.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection)
        Try
            Dim strQuery As String = "DELETE FROM [RRTouch_LocalLayout]"
            ' The connection must already be open. Because no transaction is given, this overload
            ' suits only connections with no local transaction pending, since ADO.NET refuses to
            ' run a command without its Transaction while one is open.
            Using cmdToExecute As New SqlCommand(strQuery, scConnection)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.ExecuteNonQuery()
            End Using
        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.Delete: Error deleting data from table ""RRTouch_LocalLayout"": " & excError.Message, excError)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes all records from the table.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction)
        Try
            Dim strQuery As String = "DELETE FROM [RRTouch_LocalLayout]"
            ' The delete runs inside the caller's transaction, so the rows come back if the caller
            ' rolls back.
            Using cmdToExecute As New SqlCommand(strQuery, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.ExecuteNonQuery()
            End Using
        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.Delete: Error deleting data from table ""RRTouch_LocalLayout"": " & excError.Message, excError)
        End Try
    End Sub

#End Region

#Region "Do Filters"

    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDbRRTouch_LocalLayout.clsDtRRTouch_LocalLayout, ByVal ParamArray aspParams() As SqlParameter) As clsDbRRTouch_LocalLayout.clsDrRRTouch_LocalLayout
        ' The lookup runs against rows already in memory; nothing is sent to the database, and the
        ' SqlParameter objects serve only as name and value pairs.
        Dim lstWhere As New List(Of String)
        Dim drResults() As clsDbRRTouch_LocalLayout.clsDrRRTouch_LocalLayout
        Try
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Each value becomes a literal in a DataTable filter expression, with the column
                ' name being the parameter name minus its first character. A String value "Chef's"
                ' becomes "Name = 'Chef''s'", since the doubled quote keeps it inside the literal.
                If TypeOf (spParam.Value) Is String Then
                    lstWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CType(spParam.Value, String).Replace("'", "''") & "'")
                ElseIf TypeOf (spParam.Value) Is Boolean Then
                    ' CStr gives "True" or "False", so the filter compares the column with the
                    ' quoted text 'True' or 'False'.
                    lstWhere.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CType(spParam.Value, Boolean)) & "'")
                ElseIf TypeOf (spParam.Value) Is Date Then
                    ' Dates are written between # signs in the invariant culture's format, so the
                    ' filter parser reads month and day in the same order whatever the current
                    ' culture is.
                    lstWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    ' Strings were taken above, so this branch sees number types. The invariant
                    ' format keeps "." as the decimal separator, so 3.5 becomes "Id = 3.5" even
                    ' where the culture writes 3,5.
                    lstWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    ' A value of any other type cannot be written as a literal here and stops the
                    ' lookup; the outer catch wraps this message again.
                    Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next
            ' Conditions are joined with AND; with no parameters the filter is empty and Select
            ' returns every row.
            drResults = CType(dtTable.Select(String.Join(" AND ", lstWhere.ToArray)), clsDrRRTouch_LocalLayout())
            If drResults Is Nothing OrElse drResults.Length = 0 Then Return Nothing
            ' Only the first matching row is returned and further matches are ignored; with no
            ' match the function returns Nothing instead of throwing.
            Return drResults(0)
        Catch excError As System.Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            ' Errors from parsing the built expression, such as a column name not in the table,
            ' also end up here.
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.LookupDataRowFromTable: Error filtering data in table ""RRTouch_LocalLayout"": " & excError.Message, excError)
        End Try
    End Function

#End Region

End Class
