' Reads rows of the NORLELIA_BudgetPeriod table into a new clsDsNORLELIA_BudgetPeriod, deletes
' every row of that table, and finds one row in a table already loaded in memory. Each select
' starts from the same fixed six-column query. A WHERE clause may be added, with the column for
' each test taken from the parameter's own name, and a checked ORDER BY may follow. The result is
' filled into a fresh dataset under the table name. Selects and two Delete overloads run on the
' caller's connection and transaction, while the parameterless Delete opens its own connection.
' Every method except LookupDataRowFromTable touches the database, and every method rethrows
' ThreadAbortException unchanged and wraps any other error in an ApplicationException that keeps
' the original as its inner exception.
Imports System.Data.SqlClient
Imports System.Text

Partial Friend NotInheritable Class clsDbNORLELIA_BudgetPeriod

#Region "Generated Code"

#Region "Select Commands"

    ''' <summary>
    ''' Returns every row of the table, sorted by a caller-supplied ORDER BY list that must first
    ''' pass the pattern check below; the caller's connection must be open, and stTransaction may be
    ''' Nothing when no transaction is in progress.
    ''' </summary>
    Friend Shared Function GetDataSetSort(
     ByVal strOrderBy As String,
     ByVal scConnection As SqlConnection,
     ByVal stTransaction As SqlTransaction) As clsDsNORLELIA_BudgetPeriod

        Try
            ' The pattern accepts only a comma-separated list of names, each bare (\w+) or
            ' bracketed (letters, digits, underscore, space), optionally dotted and optionally
            ' followed by ASC or DESC in any case; "[BudgetPeriod] desc, ID" passes, while "ID,
            ' (SELECT 1)" fails on the parentheses, so nothing beyond column names and directions
            ' can reach the SQL text.
            If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            ' The sort text is concatenated rather than parameterised, because SQL parameters
            ' cannot stand for column names, which is why the pattern check must come first.
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod] ORDER BY " & strOrderBy

            Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)

                ' Fifteen seconds; a slower query raises a SqlException, which the handler below
                ' wraps.
                cmdSelect.CommandTimeout = 15

                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    Dim dsData As clsDsNORLELIA_BudgetPeriod = New clsDsNORLELIA_BudgetPeriod
                    ' Rows are loaded into the dataset table with this name, so callers read them
                    ' through that table of the typed dataset.
                    daAdapter.Fill(dsData, "NORLELIA_BudgetPeriod")
                    Return dsData
                End Using

            End Using

        Catch saExc As Threading.ThreadAbortException
            ' Rethrown as is, so an abort is not turned into an ordinary ApplicationException.
            Throw
        Catch excError As Exception
            ' The inner exception is kept, so the original SqlException and its details stay
            ' reachable by callers.
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataSet: Error retrieving data from table """ & "NORLELIA_BudgetPeriod" & """: " & excError.Message, excError)
        End Try

    End Function

    ''' <summary>
    ''' Filters by exact equality on each given parameter, ANDed together; with no parameters it
    ''' returns the whole table.
    ''' </summary>
    Friend Shared Function GetDataSet(
     ByVal scConnection As SqlConnection,
     ByVal stTransaction As SqlTransaction,
     ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_BudgetPeriod

        Try
            Dim aryWhereFields As List(Of String) = New List(Of String)
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

            ' Each parameter name doubles as the column name: "@BGID" becomes "[BGID] = @BGID",
            ' and two parameters give "[BGID] = @BGID AND [EFTType] = @EFTType".
            For Each spParam As SqlParameter In aspParams
                ' Without the leading '@' the generated placeholder would not be a valid SQL
                ' parameter, so such names are refused before any SQL is sent.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim removes every '@' at both ends, so the column name is the parameter name
                ' without its marker.
                aryWhereFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' An empty ParamArray leaves the query without WHERE, returning all rows.
            If aryWhereFields.Count > 0 Then
                strSQL &= " WHERE " & Join(aryWhereFields.ToArray, " AND ")
            End If

            Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)

                cmdSelect.CommandTimeout = 15

                ' The caller's own SqlParameter objects are attached here; ADO.NET does not let
                ' one parameter object sit in two command collections, so pass fresh parameter
                ' objects on each call rather than reusing them.
                cmdSelect.Parameters.AddRange(aspParams)

                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    Dim dsData As clsDsNORLELIA_BudgetPeriod = New clsDsNORLELIA_BudgetPeriod
                    daAdapter.Fill(dsData, "NORLELIA_BudgetPeriod")
                    Return dsData
                End Using

            End Using

        Catch saExc As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataSet: Error retrieving data from table """ & "NORLELIA_BudgetPeriod" & """: " & excError.Message, excError)
        End Try

    End Function

    ''' <summary>
    ''' Combines the equality filter of GetDataSet with the validated sort of the first
    ''' GetDataSetSort.
    ''' </summary>
    Friend Shared Function GetDataSetSort(
     ByVal strOrderBy As String,
     ByVal scConnection As SqlConnection,
     ByVal stTransaction As SqlTransaction,
     ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_BudgetPeriod

        Try
            Dim aryWhereFields As List(Of String) = New List(Of String)
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                aryWhereFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If aryWhereFields.Count > 0 Then
                strSQL &= " WHERE " & Join(aryWhereFields.ToArray, " AND ")
            End If

            ' The check runs after the WHERE clause is built but before any SQL is sent, so a bad
            ' sort text fails without touching the database.
            If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            ' ORDER BY always follows WHERE here, matching the order SQL requires.
            strSQL &= " ORDER BY " & strOrderBy
            Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)

                cmdSelect.CommandTimeout = 15

                cmdSelect.Parameters.AddRange(aspParams)

                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    Dim dsData As clsDsNORLELIA_BudgetPeriod = New clsDsNORLELIA_BudgetPeriod
                    daAdapter.Fill(dsData, "NORLELIA_BudgetPeriod")
                    Return dsData
                End Using

            End Using

        Catch saExc As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataSet: Error retrieving data from table """ & "NORLELIA_BudgetPeriod" & """: " & excError.Message, excError)
        End Try

    End Function

    ''' <summary>
    ''' Like GetDataSet, except that string-valued parameters are matched with LIKE, so the caller's
    ''' % and _ wildcards take effect.
    ''' </summary>
    Friend Shared Function GetDataSetLike(
     ByVal scConnection As SqlConnection,
     ByVal stTransaction As SqlTransaction,
     ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_BudgetPeriod

        Try
            Dim aryWhereFields As List(Of String) = New List(Of String)
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The choice is made per parameter by the runtime type of Value: "@EFTType" with
                ' value "A%" gives "[EFTType] LIKE @EFTType", while an integer "@ID" still gives
                ' "[ID] = @ID".
                If TypeOf (spParam.Value) Is String Then
                    aryWhereFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aryWhereFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If aryWhereFields.Count > 0 Then
                strSQL &= " WHERE " & Join(aryWhereFields.ToArray, " AND ")
            End If

            Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)

                cmdSelect.CommandTimeout = 15

                cmdSelect.Parameters.AddRange(aspParams)

                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    Dim dsData As clsDsNORLELIA_BudgetPeriod = New clsDsNORLELIA_BudgetPeriod
                    daAdapter.Fill(dsData, "NORLELIA_BudgetPeriod")
                    Return dsData
                End Using

            End Using

        Catch saExc As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataSet: Error retrieving data from table """ & "NORLELIA_BudgetPeriod" & """: " & excError.Message, excError)
        End Try

    End Function

    ''' <summary>
    ''' The LIKE filter of GetDataSetLike followed by the validated ORDER BY, in that order.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(
     ByVal strOrderBy As String,
     ByVal scConnection As SqlConnection,
     ByVal stTransaction As SqlTransaction,
     ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_BudgetPeriod

        Try
            Dim aryWhereFields As List(Of String) = New List(Of String)
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' As in GetDataSetLike, only a String value switches the test to LIKE; every other
                ' type of value is compared with '='.
                If TypeOf (spParam.Value) Is String Then
                    aryWhereFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aryWhereFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If aryWhereFields.Count > 0 Then
                strSQL &= " WHERE " & Join(aryWhereFields.ToArray, " AND ")
            End If

            ' The same sort pattern as in the other sorted selects; the text reaches the SQL only
            ' after it matches.
            If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            strSQL &= " ORDER BY " & strOrderBy
            Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)

                cmdSelect.CommandTimeout = 15

                cmdSelect.Parameters.AddRange(aspParams)

                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    Dim dsData As clsDsNORLELIA_BudgetPeriod = New clsDsNORLELIA_BudgetPeriod
                    daAdapter.Fill(dsData, "NORLELIA_BudgetPeriod")
                    Return dsData
                End Using

            End Using

        Catch saExc As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataSet: Error retrieving data from table """ & "NORLELIA_BudgetPeriod" & """: " & excError.Message, excError)
        End Try

    End Function

    ''' <summary>
    ''' Despite returning a "record", this overload has no filter and fills the dataset with every
    ''' row of the table.
    ''' </summary>
    Friend Shared Function GetRecord(
     ByVal scConnection As SqlConnection,
     ByVal stTransaction As SqlTransaction) As clsDsNORLELIA_BudgetPeriod

        Try
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

            Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)

                cmdSelect.CommandTimeout = 15

                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    Dim dsData As clsDsNORLELIA_BudgetPeriod = New clsDsNORLELIA_BudgetPeriod
                    daAdapter.Fill(dsData, "NORLELIA_BudgetPeriod")
                    Return dsData
                End Using

            End Using

        Catch saExc As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetRecord: Error retrieving data from table """ & "NORLELIA_BudgetPeriod" & """: " & excError.Message, excError)
        End Try

    End Function

    ''' <summary>
    ''' Builds the same equality query as GetDataSet; the dataset may hold zero, one or many rows,
    ''' so callers must check the row count themselves.
    ''' </summary>
    Friend Shared Function GetRecord(
     ByVal scConnection As SqlConnection,
     ByVal stTransaction As SqlTransaction,
     ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_BudgetPeriod

        Try
            Dim aryWhereFields As List(Of String) = New List(Of String)
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Same mapping as elsewhere: the name without '@' becomes the bracketed column
                ' compared to that parameter.
                aryWhereFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If aryWhereFields.Count > 0 Then
                strSQL &= " WHERE " & Join(aryWhereFields.ToArray, " AND ")
            End If

            Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)

                cmdSelect.CommandTimeout = 15

                cmdSelect.Parameters.AddRange(aspParams)

                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    Dim dsData As clsDsNORLELIA_BudgetPeriod = New clsDsNORLELIA_BudgetPeriod
                    daAdapter.Fill(dsData, "NORLELIA_BudgetPeriod")
                    Return dsData
                End Using

            End Using

        Catch saExc As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetRecord: Error retrieving data from table """ & "NORLELIA_BudgetPeriod" & """: " & excError.Message, excError)
        End Try

    End Function

    ''' <summary>
    ''' The LIKE variant of GetRecord, with the same rules as GetDataSetLike for choosing LIKE or
    ''' '='.
    ''' </summary>
    Friend Shared Function GetRecordLike(
     ByVal scConnection As SqlConnection,
     ByVal stTransaction As SqlTransaction,
     ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_BudgetPeriod

        Try
            Dim aryWhereFields As List(Of String) = New List(Of String)
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' String values are matched with LIKE, so a value without wildcards matches much
                ' as equality would, while one with % can match many rows.
                If TypeOf (spParam.Value) Is String Then
                    aryWhereFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aryWhereFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If aryWhereFields.Count > 0 Then
                strSQL &= " WHERE " & Join(aryWhereFields.ToArray, " AND ")
            End If

            Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)

                cmdSelect.CommandTimeout = 15

                cmdSelect.Parameters.AddRange(aspParams)

                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    Dim dsData As clsDsNORLELIA_BudgetPeriod = New clsDsNORLELIA_BudgetPeriod
                    daAdapter.Fill(dsData, "NORLELIA_BudgetPeriod")
                    Return dsData
                End Using

            End Using

        Catch saExc As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetRecord: Error retrieving data from table """ & "NORLELIA_BudgetPeriod" & """: " & excError.Message, excError)
        End Try

    End Function

#End Region

#Region "Delete Commands"

    ''' <summary>
    ''' Removes every row in the table on a new connection built from
    ''' modDeclarations.Settings.RmsConnectionString, outside any transaction of the caller, so the
    ''' deletion is committed as soon as the statement completes.
    ''' </summary>
    Friend Shared Sub Delete()

        Try
            Dim strSQL As String = "DELETE FROM [NORLELIA_BudgetPeriod]"

            Using cnConnection As SqlConnection = _
             New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' The connection is created here and must be opened before the command can run.
                cnConnection.Open()

                Using cmdDelete As SqlCommand = New SqlCommand(strSQL, cnConnection)

                    cmdDelete.CommandTimeout = 15
                    ' There is no WHERE clause; the returned row count is ignored.
                    cmdDelete.ExecuteNonQuery()

                End Using

                ' Closing here is followed by disposal at End Using, which would also close the
                ' connection if an error skipped this line.
                cnConnection.Close()

            End Using

        Catch saExc As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.Delete: Error deleting data from table """ & "NORLELIA_BudgetPeriod" & """: " & excError.Message, excError)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes all rows using a connection the caller has already opened; because no transaction is
    ''' passed, ADO.NET refuses to run this command while that connection has a local transaction
    ''' open, so use the overload below in that case.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection)

        Try
            Dim strSQL As String = "DELETE FROM [NORLELIA_BudgetPeriod]"

            Using cmdDelete As SqlCommand = New SqlCommand(strSQL, scConnection)

                cmdDelete.CommandTimeout = 15
                ' Runs at once on the caller's connection; with no transaction the deletion cannot
                ' be rolled back.
                cmdDelete.ExecuteNonQuery()

            End Using
        Catch saExc As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.Delete: Error deleting data from table """ & "NORLELIA_BudgetPeriod" & """: " & excError.Message, excError)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes all rows inside the caller's transaction, so a later rollback restores them and a
    ''' commit makes the deletion final.
    ''' </summary>
    Friend Shared Sub Delete(
     ByVal scConnection As SqlConnection,
     ByVal stTransaction As SqlTransaction)

        Try
            Dim strSQL As String = "DELETE FROM [NORLELIA_BudgetPeriod]"

            ' The command has to be given the same transaction that is open on scConnection, or
            ' ADO.NET rejects it.
            Using cmdDelete As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)

                cmdDelete.CommandTimeout = 15
                cmdDelete.ExecuteNonQuery()

            End Using
        Catch saExc As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.Delete: Error deleting data from table """ & "NORLELIA_BudgetPeriod" & """: " & excError.Message, excError)
        End Try

    End Sub

#End Region

#Region "LookupDataRowFromTable Function"

    ''' <summary>
    ''' Searches a table already in memory, not the database, by turning the parameters into a
    ''' DataTable.Select filter expression with values written as literals, and returns the first
    ''' matching row or Nothing.
    ''' </summary>
    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtNORLELIA_BudgetPeriod, ByVal ParamArray aspParams() As SqlParameter) As clsDrNORLELIA_BudgetPeriod

        Dim aryWhereFields As List(Of String) = New List(Of String)
        Try
            ' Column names come from Substring(1), which drops only the first character, and are
            ' written unbracketed, so they must be plain column names.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf (spParam.Value) Is String Then
                    ' Single quotes are doubled for the filter syntax: a value of it's becomes
                    ' 'it''s'.
                    aryWhereFields.Add(spParam.ParameterName.Substring(1) & " = " & "'" & (CType(spParam.Value, String)).Replace("'", "''") & "'")
                ElseIf TypeOf (spParam.Value) Is Boolean Then
                    ' A Boolean is written as the quoted text 'True' or 'False', which the filter
                    ' converts when it compares it with a Boolean column.
                    aryWhereFields.Add(spParam.ParameterName.Substring(1) & " = " & "'" & CStr(CBool(spParam.Value)) & "'")
                ElseIf TypeOf (spParam.Value) Is Date Then
                    ' A Date is formatted with the invariant culture and enclosed in #...#, the
                    ' date-literal form the filter expects, so the user's locale does not change
                    ' the result.
                    aryWhereFields.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    ' Numbers are also formatted with the invariant culture, so the decimal
                    ' separator is always '.': "@ID" with 42 gives "ID = 42".
                    aryWhereFields.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    ' Any other type is refused; a Nothing or DBNull value also ends in an
                    ' exception here, so null lookups are not supported.
                    Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next

            ' The terms are joined with AND; with no parameters the filter is empty, Select
            ' returns every row, and the first row of the table comes back.
            Dim adrLookup() As clsDrNORLELIA_BudgetPeriod = CType(dtTable.Select(String.Join(" AND ", aryWhereFields.ToArray)), clsDrNORLELIA_BudgetPeriod())
            ' No match gives Nothing, and when several rows match only the first in the order
            ' Select returns them is used.
            If adrLookup Is Nothing OrElse adrLookup.Length = 0 Then
                Return Nothing
            Else
                Return adrLookup(0)
            End If

        Catch saExc As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            ' Filter syntax errors, such as an unknown column name, surface here wrapped with the
            ' method name.
            Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.LookupDataRowFromTable: Error filtering data in table """ & "NORLELIA_BudgetPeriod" & """: " & excError.Message, excError)
        End Try

    End Function

#End Region

#End Region

End Class
