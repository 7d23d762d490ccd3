' Reads and deletes rows of the Accounting table through SqlClient, and finds a row in an
' Accounting table already loaded in memory. Most query methods build a SELECT over a fixed column
' list and turn each SqlParameter name, without its leading '@', into a column condition. The
' conditions are joined with AND, an ORDER BY is added where asked, and the query runs on the
' caller's connection and transaction, filling a new clsDsAccounting. The Delete overloads differ
' in who owns the connection: one opens and closes its own from Settings.RmsConnectionString,
' while the others use the caller's. Every method lets ThreadAbortException pass unchanged and
' wraps any other error in an ApplicationException that keeps the original as the inner exception.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbAccounting

    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsAccounting
        Try
            ' Create the select string, returning values for all columns
            Dim lstClause As New List(Of String)
            ' This column list is repeated in every select method of this file, so a column added
            ' here must be added to each of them.
            Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] FROM [Accounting]"

            ' Add a parameter for each query field and add the array of parameters to the command
            For Each spParam As SqlParameter In aspParams
                ' The parameter name is both the column name and the SQL placeholder, so a name
                ' without '@' could not serve as a placeholder and is rejected before any SQL is
                ' built.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This exception is raised inside the Try, so the general handler below wraps
                    ' it again with the method name.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Only the column name is pasted into the SQL text, inside brackets, while the
                ' value travels as a parameter. Trim strips every '@' at both ends, so "@@X" would
                ' name column [X] but keep "@@X" as the placeholder.
                lstClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Join puts " AND " only between conditions, so a single parameter gives a plain
            ' "WHERE [col] = @col".
            If lstClause.Count > 0 Then strSelect &= " WHERE " & Join(lstClause.ToArray(), " AND ")

            ' Create the Sql Command
            Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
                ' set the command timeout
                scCommand.CommandTimeout = 15

                ' add parameters
                scCommand.Parameters.AddRange(aspParams)

                ' Fill the Data Set
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' A new data set is built on each call, so the caller owns the result and
                    ' nothing is shared between calls.
                    Dim dsDataSet As New clsDsAccounting
                    ' Fill puts the results into the data set's table named "Accounting", creating
                    ' it if no table has that name. A closed connection is opened for the fill and
                    ' closed again after it.
                    sdaDataAdapter.Fill(dsDataSet, "Accounting")
                    Return dsDataSet
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Rethrowing bare keeps a thread abort from being wrapped as an ApplicationException
            ' by the general handler below.
            Throw

        Catch ex As Exception
            ' The table name and the inner exception are kept so the caller can tell which table
            ' and which SQL error failed.
            Throw New ApplicationException("clsDbAccounting.GetDataSet: Error retrieving data from table ""Accounting"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same equality filter as GetDataSet, with strOrderBy added verbatim after the WHERE clause.
    ''' For example, "[DisplayPosition], [ID]" sorts by position, then by ID. The value must be a
    ''' valid ORDER BY list, because an empty string leaves a bare "ORDER BY" and the query fails.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsAccounting
        Try
            ' Create the select string, returning values for all columns
            Dim lstClause As New List(Of String)
            ' The ORDER BY must come after the WHERE clause, which is why the filter is built
            ' first and the sort is appended last.
            Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] FROM [Accounting]"

            ' Add a parameter for each query field and add the array of parameters to the command
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters the text goes straight from FROM [Accounting] to ORDER BY, which
            ' sorts the whole table.
            If lstClause.Count > 0 Then strSelect &= " WHERE " & Join(lstClause.ToArray(), " AND ")

            ' Add the ORDER BY Clause
            strSelect &= " ORDER BY " & strOrderBy

            ' Create the Sql Command
            Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
                ' set the command timeout
                scCommand.CommandTimeout = 15

                ' add parameters
                scCommand.Parameters.AddRange(aspParams)

                ' Fill the Data Set
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsAccounting
                    sdaDataAdapter.Fill(dsDataSet, "Accounting")
                    Return dsDataSet
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbAccounting.GetDataSet: Error retrieving data from table ""Accounting"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsAccounting
        Try
            ' Create the select string, returning values for all columns
            Dim lstClause As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] FROM [Accounting]"

            ' Add a parameter for each query field and add the array of parameters to the command
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The test looks at the runtime type of Value, so a parameter with no value set
                ' (Nothing) is not a String and falls through to "=".
                If TypeOf spParam.Value Is String Then
                    lstClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Numbers, dates, booleans and the like keep exact matching even in this LIKE
                    ' variant.
                    lstClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstClause.Count > 0 Then strSelect &= " WHERE " & Join(lstClause.ToArray(), " AND ")

            ' Create the Sql Command
            Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
                ' set the command timeout
                scCommand.CommandTimeout = 15

                ' add parameters
                scCommand.Parameters.AddRange(aspParams)

                ' Fill the Data Set
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsAccounting
                    sdaDataAdapter.Fill(dsDataSet, "Accounting")
                    Return dsDataSet
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbAccounting.GetDataSet: Error retrieving data from table ""Accounting"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the LIKE matching of GetDataSetLike with the verbatim ORDER BY of GetDataSetSort,
    ''' so strOrderBy has the same need for a valid, non-empty sort list.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsAccounting
        Try
            ' Create the select string, returning values for all columns
            Dim lstClause As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] FROM [Accounting]"

            ' Add a parameter for each query field and add the array of parameters to the command
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' A string value without wildcards still matches exactly under LIKE, except that
                ' characters such as % and _ inside it act as patterns.
                If TypeOf spParam.Value Is String Then
                    lstClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstClause.Count > 0 Then strSelect &= " WHERE " & Join(lstClause.ToArray(), " AND ")

            ' Add the ORDER BY Clause
            strSelect &= " ORDER BY " & strOrderBy

            ' Create the Sql Command
            Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
                ' set the command timeout
                scCommand.CommandTimeout = 15

                ' add parameters
                scCommand.Parameters.AddRange(aspParams)

                ' Fill the Data Set
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsAccounting
                    sdaDataAdapter.Fill(dsDataSet, "Accounting")
                    Return dsDataSet
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbAccounting.GetDataSet: Error retrieving data from table ""Accounting"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Overload that fetches by primary-key column ID alone. It runs the same query as
    ''' GetRecord(intID) and returns a data set holding the matching row, or an empty table if there
    ''' is none.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Int32) As clsDsAccounting
        Try
            ' Create the select string, returning values for all columns
            Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] FROM [Accounting] WHERE [ID] = @ID"

            ' Create the Sql Command
            Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
                ' set the command timeout
                scCommand.CommandTimeout = 15

                ' add parameters
                scCommand.Parameters.AddWithValue("@ID", intID)

                ' Fill the Data Set
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsAccounting
                    sdaDataAdapter.Fill(dsDataSet, "Accounting")
                    Return dsDataSet
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbAccounting.GetDataSet: Error retrieving data from table ""Accounting"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Fetches by ID the same way as the GetDataSet(intID) overload and returns the whole data set
    ''' rather than a single row. The caller reads the row from its "Accounting" table and must
    ''' handle the case where no row comes back.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Int32) As clsDsAccounting
        Try
            ' Create the select string, returning values for all columns
            Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] FROM [Accounting] WHERE [ID] = @ID"

            ' Create the Sql Command
            Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
                ' set the command timeout
                scCommand.CommandTimeout = 15

                ' add parameters
                scCommand.Parameters.AddWithValue("@ID", intID)

                ' Fill the Data Set
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' An ID with no matching row leaves the table empty rather than raising an
                    ' error.
                    Dim dsDataSet As New clsDsAccounting
                    sdaDataAdapter.Fill(dsDataSet, "Accounting")
                    Return dsDataSet
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbAccounting.GetRecord: Error retrieving data from table ""Accounting"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same equality-filter query as the parameter-array GetDataSet. Nothing limits the result to
    ''' one row, so several matches all end up in the returned data set.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsAccounting
        Try
            ' Create the select string, returning values for all columns
            Dim lstClause As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] FROM [Accounting]"

            ' Add a parameter for each query field and add the array of parameters to the command
            For Each spParam As SqlParameter In aspParams
                ' The leading '@' is required here for the same reason as in GetDataSet: the name
                ' doubles as the placeholder.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstClause.Count > 0 Then strSelect &= " WHERE " & Join(lstClause.ToArray(), " AND ")

            ' Create the Sql Command
            Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
                ' set the command timeout
                scCommand.CommandTimeout = 15

                ' add parameters
                scCommand.Parameters.AddRange(aspParams)

                ' Fill the Data Set
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsAccounting
                    sdaDataAdapter.Fill(dsDataSet, "Accounting")
                    Return dsDataSet
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbAccounting.GetRecord: Error retrieving data from table ""Accounting"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same LIKE-for-strings filter as GetDataSetLike, without sorting.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsAccounting
        Try
            ' Create the select string, returning values for all columns
            Dim lstClause As New List(Of String)
            Dim strSelect As String = "SELECT [ID], [TableName], [FieldName], [DetailID], [Description], [DebitAccount], [CreditAccount], [DBTimeStamp], [StoreID], [DisplayPosition] FROM [Accounting]"

            ' Add a parameter for each query field and add the array of parameters to the command
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Only String values switch to LIKE, so a numeric filter such as @ID = 5 still
                ' matches exactly.
                If TypeOf spParam.Value Is String Then
                    lstClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstClause.Count > 0 Then strSelect &= " WHERE " & Join(lstClause.ToArray(), " AND ")

            ' Create the Sql Command
            Using scCommand As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
                ' set the command timeout
                scCommand.CommandTimeout = 15

                ' add parameters
                scCommand.Parameters.AddRange(aspParams)

                ' Fill the Data Set
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsAccounting
                    sdaDataAdapter.Fill(dsDataSet, "Accounting")
                    Return dsDataSet
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbAccounting.GetRecord: Error retrieving data from table ""Accounting"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Deletes the row with the given ID on a connection this method opens and closes itself. It
    ''' takes no transaction, so the delete is committed at once and cannot join a caller's
    ''' transaction.
    ''' </summary>
    Friend Shared Sub Delete(ByVal intID As Int32)
        Try
            ' The ID goes in as a parameter, so only the one matching row, if any, is affected.
            Dim strSQL As String = "DELETE FROM [Accounting] WHERE [ID] = @ID"

            ' open connection
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                ' The connection must be opened explicitly here, since ExecuteNonQuery does not
                ' open it the way SqlDataAdapter.Fill does.
                scConnection.Open()

                ' create command
                Using scCmd As New SqlCommand(strSQL, scConnection)
                    ' set the command timeout
                    scCmd.CommandTimeout = 15

                    ' add parameters
                    scCmd.Parameters.AddWithValue("@ID", intID)

                    ' The affected-row count is ignored, so deleting an ID that does not exist
                    ' completes without error.
                    scCmd.ExecuteNonQuery()
                End Using

                ' close connection
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbAccounting.Delete: Error deleting data from table ""Accounting"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes on the caller's connection, which must already be open. If that connection has a
    ''' pending local transaction, SqlCommand refuses to run a command not enlisted in it, so
    ''' callers in a transaction need the overload below.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Int32)
        Try
            Dim strSQL As String = "DELETE FROM [Accounting] WHERE [ID] = @ID"

            ' create command
            Using scCmd As New SqlCommand(strSQL, scConnection)
                ' set the command timeout
                scCmd.CommandTimeout = 15

                ' add parameters
                scCmd.Parameters.AddWithValue("@ID", intID)

                ' As with the other overloads, the affected-row count is discarded, and an ID with
                ' no row raises no error.
                scCmd.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbAccounting.Delete: Error deleting data from table ""Accounting"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes inside the caller's transaction, so the row's removal is committed or rolled back
    ''' with the rest of that transaction's work.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Int32)
        Try
            Dim strSQL As String = "DELETE FROM [Accounting] WHERE [ID] = @ID"

            ' create command
            Using scCmd As New SqlCommand(strSQL, scConnection, stTransaction)
                ' set the command timeout
                scCmd.CommandTimeout = 15

                ' add parameters
                scCmd.Parameters.AddWithValue("@ID", intID)

                ' The transaction must belong to scConnection, or SqlClient rejects the command.
                scCmd.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbAccounting.Delete: Error deleting data from table ""Accounting"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Finds a row in an already loaded table rather than in the database. It turns the parameters
    ''' into a DataTable.Select filter with the values written as literals, and returns the first
    ''' match or Nothing. With no parameters the filter is empty, Select returns all rows, and the
    ''' first row of the table is returned.
    ''' </summary>
    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtAccounting, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrAccounting
        Dim lstClause As New List(Of String)

        Try
            ' Create the select argument from the array of parameters provided
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Substring(1) below drops exactly one character to get the column name, so the
                ' '@' must be there. Column names are not bracketed in this filter.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    ' Single quotes are doubled so the value stays one literal. For example,
                    ' O'Brien becomes Description = 'O''Brien'.
                    lstClause.Add(spParam.ParameterName.Substring(1) & " = '" & CType(spParam.Value, String).Replace("'", "''") & "'")
                ElseIf TypeOf spParam.Value Is Boolean Then
                    ' CStr writes a Boolean as True or False, which the DataTable expression reads
                    ' inside quotes, as in Flag = 'True'.
                    lstClause.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CType(spParam.Value, Boolean)) & "'")
                ElseIf TypeOf spParam.Value Is DateTime Then
                    ' Dates are wrapped in # and written with the invariant culture's general date
                    ' pattern, so the filter parses the same way whatever the user's regional
                    ' settings are.
                    lstClause.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    ' The invariant number format keeps '.' as the decimal separator. For example,
                    ' 12.5 gives DebitAccount = 12.5 even on a comma-decimal system.
                    lstClause.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    ' Any other type, and also a Nothing value, ends here, and the outer handler
                    ' rethrows it as an ApplicationException.
                    Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next

            ' select the matching rows
            Dim drSelected As clsDrAccounting() = CType(dtTable.Select(String.Join(" AND ", lstClause.ToArray)), clsDrAccounting())
            ' Select gives an empty array when nothing matches, which this check turns into a
            ' Nothing result for the caller.
            If drSelected Is Nothing OrElse drSelected.Length = 0 Then
                Return Nothing
            Else
                ' When several rows match, only the first in Select's order is returned, and the
                ' rest are ignored.
                Return drSelected(0)
            End If

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbAccounting.LookupDataRowFromTable: Error filtering data in table ""Accounting"": " & ex.Message, ex)
        End Try
    End Function

End Class
