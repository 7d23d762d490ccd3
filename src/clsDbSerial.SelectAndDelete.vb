' Builds and runs parameterized SELECT and DELETE statements against the [Serial] table, and
' filters rows that are already loaded in memory. Each SELECT variant turns the names of the
' SqlParameter objects passed in into WHERE conditions, attaches those same objects to a
' SqlCommand, and fills a new clsDsSerial through a SqlDataAdapter. Callers supply the connection
' and transaction, except for the single-argument Delete, which opens its own connection from
' Settings.RmsConnectionString. Every method rethrows ThreadAbortException unchanged and wraps any
' other failure in an ApplicationException that names the method and the table.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbSerial

#Region " SELECT "

    ''' <summary>
    ''' Retrieves <see cref="clsDsSerial"/> based on <paramref name="aspParams"/> (parameterized query)
    ''' </summary>
    ''' <returns>
    ''' Returns <see cref="clsDsSerial"/> based on <paramref name="aspParams"/>
    ''' </returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
                        ParamArray ByVal aspParams() As SqlParameter) As clsDsSerial
        ' Each parameter becomes an equality test on the column that has its name, and the tests
        ' are joined with AND. The same parameter objects then supply the values, so no value is
        ' pasted into the SQL text.
        Try
            Dim aryWheres As New List(Of String)
            Dim strSql As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"

            ' For example, parameters @StoreID and @ItemID produce "WHERE [StoreID] = @StoreID AND
            ' [ItemID] = @ItemID".
            For Each spParam As SqlParameter In aspParams
                ' The column name is taken from the parameter name, so every name must start with
                ' '@'. One without it stops the whole query before any SQL is sent.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ' Trim removes '@' from both ends of the name, so "@ItemID" gives the column
                ' "[ItemID]". The unchanged name stays on the right side as the placeholder.
                aryWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' With an empty parameter array no WHERE clause is added, and every row of [Serial] is
            ' returned.
            If aryWheres.Count > 0 Then strSql &= " WHERE " & Join(aryWheres.ToArray, " AND ")

            ' The command is enlisted in stTransaction so the read sees that transaction's
            ' uncommitted changes. Passing Nothing works only when the connection has no pending
            ' local transaction.
            Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
                ' The timeout is in seconds and applies to every command in this class.
                cmdToExecute.CommandTimeout = 15
                ' The placeholders written into the WHERE text are bound to these parameters by
                ' name, so each name must match its condition exactly.
                cmdToExecute.Parameters.AddRange(aspParams)

                Using daTemp As New SqlDataAdapter(cmdToExecute)
                    Dim dsReturn As New clsDsSerial

                    ' Fill opens the connection if it is closed and closes it again afterwards.
                    ' Rows go into the dataset table named "Serial", so callers must read that
                    ' table.
                    daTemp.Fill(dsReturn, "Serial")

                    Return dsReturn
                End Using
            End Using

        Catch exThreadAbort As ThreadAbortException
            ' Rethrowing keeps a thread abort from being wrapped, and so hidden, as an
            ' ApplicationException by the handler below.
            Throw

        Catch ex As Exception
            ' The original exception is kept as InnerException, so the SQL error details are still
            ' available to the caller.
            Throw New ApplicationException("clsDbSerial.GetDataSet: Error retrieving data from table ""Serial"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Retrieves <see cref="clsDsSerial"/> based on <paramref name="aspParams"/> (parameterized query)
    ''' </summary>
    ''' <returns>
    ''' Returns <see cref="clsDsSerial"/> based on <paramref name="aspParams"/>
    ''' </returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
                        ByVal stTransaction As SqlTransaction, ParamArray ByVal aspParams() As SqlParameter) _
                        As clsDsSerial
        ' Builds the same WHERE clause as GetDataSet, then appends strOrderBy verbatim as the
        ' ORDER BY clause.
        Try
            Dim aryWheres As New List(Of String)
            Dim strSql As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                aryWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If aryWheres.Count > 0 Then strSql &= " WHERE " & Join(aryWheres.ToArray, " AND ")
            ' strOrderBy is inserted as raw text, not as a parameter, so text containing a
            ' statement separator, a comment marker or a quote is rejected before any SQL is
            ' built.
            If strOrderBy IsNot Nothing AndAlso (strOrderBy.Contains(";") OrElse strOrderBy.Contains("--") OrElse _
                    strOrderBy.Contains("'") OrElse strOrderBy.Contains("/*")) Then _
                    Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' For example, strOrderBy "[StoreID] DESC, [ID]" with one parameter @ItemID gives "...
            ' FROM [Serial] WHERE [ItemID] = @ItemID ORDER BY [StoreID] DESC, [ID]".
            strSql &= " ORDER BY " & strOrderBy

            Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)

                Using daTemp As New SqlDataAdapter(cmdToExecute)
                    Dim dsReturn As New clsDsSerial

                    daTemp.Fill(dsReturn, "Serial")

                    Return dsReturn
                End Using
            End Using

        Catch exThreadAbort As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataSet: Error retrieving data from table ""Serial"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Retrieves <see cref="clsDsSerial"/> based on <paramref name="aspParams"/> (parameterized query)
    ''' </summary>
    ''' <returns>
    ''' Returns <see cref="clsDsSerial"/> based on <paramref name="aspParams"/>
    ''' </returns>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, _
                        ByVal stTransaction As SqlTransaction, ParamArray ByVal aspParams() As SqlParameter) _
                        As clsDsSerial
        ' Works like GetDataSet, except that parameters with a String value are matched with LIKE,
        ' so callers can pass SQL wildcards inside the value.
        Try
            Dim aryWheres As New List(Of String)
            Dim strSql As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                ' The choice depends on the runtime type of Value, not on DbType. A string "AB%"
                ' for @SerialNumber gives "[SerialNumber] LIKE @SerialNumber" and matches serials
                ' that start with AB. An Integer for @ItemID still gives "=".
                If TypeOf spParam.Value Is String Then
                    aryWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aryWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If aryWheres.Count > 0 Then strSql &= " WHERE " & Join(aryWheres.ToArray, " AND ")

            Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)

                Using daTemp As New SqlDataAdapter(cmdToExecute)
                    Dim dsReturn As New clsDsSerial

                    daTemp.Fill(dsReturn, "Serial")

                    Return dsReturn
                End Using
            End Using

        Catch exThreadAbort As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataSet: Error retrieving data from table ""Serial"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Retrieves <see cref="clsDsSerial"/> based on <paramref name="aspParams"/> (parameterized query)
    ''' </summary>
    ''' <returns>
    ''' Returns <see cref="clsDsSerial"/> based on <paramref name="aspParams"/>
    ''' </returns>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
                        ByVal stTransaction As SqlTransaction, ParamArray ByVal aspParams() As SqlParameter) _
                        As clsDsSerial
        ' Combines the LIKE matching of GetDataSetLike with the raw ORDER BY handling and
        ' character check of GetDataSetSort.
        Try
            Dim aryWheres As New List(Of String)
            Dim strSql As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                If TypeOf spParam.Value Is String Then
                    aryWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aryWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If aryWheres.Count > 0 Then strSql &= " WHERE " & Join(aryWheres.ToArray, " AND ")
            If strOrderBy IsNot Nothing AndAlso (strOrderBy.Contains(";") OrElse strOrderBy.Contains("--") OrElse _
                    strOrderBy.Contains("'") OrElse strOrderBy.Contains("/*")) Then _
                    Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            strSql &= " ORDER BY " & strOrderBy

            Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)

                Using daTemp As New SqlDataAdapter(cmdToExecute)
                    Dim dsReturn As New clsDsSerial

                    daTemp.Fill(dsReturn, "Serial")

                    Return dsReturn
                End Using
            End Using

        Catch exThreadAbort As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataSet: Error retrieving data from table ""Serial"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Retrieves <see cref="clsDsSerial"/> based on <paramref name="intID"/>
    ''' </summary>
    ''' <returns>
    ''' Returns <see cref="clsDsSerial"/> based on <paramref name="intID"/>
    ''' </returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
                        ByVal intID As Integer) As clsDsSerial
        ' Loads the rows whose [ID] equals intID. If nothing matches, the returned dataset holds
        ' an empty "Serial" table rather than Nothing.
        Try
            Dim strSql As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial] WHERE [ID] = @ID"

            Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                ' AddWithValue infers an int parameter from the Integer argument.
                cmdToExecute.Parameters.AddWithValue("@ID", intID)

                Using daTemp As New SqlDataAdapter(cmdToExecute)
                    Dim dsReturn As New clsDsSerial

                    daTemp.Fill(dsReturn, "Serial")

                    Return dsReturn
                End Using
            End Using

        Catch exThreadAbort As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetDataSet: Error retrieving data from table ""Serial"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Retrieves <see cref="clsDsSerial"/> based on <paramref name="intID"/>
    ''' </summary>
    ''' <returns>
    ''' Returns <see cref="clsDsSerial"/> based on <paramref name="intID"/>
    ''' </returns>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
                        ByVal intID As Integer) As clsDsSerial
        ' Runs the same query as the ID overload of GetDataSet. The result is still a whole
        ' dataset, so callers pick the row out of its "Serial" table. Only the method name in the
        ' error message differs.
        Try
            Dim strSql As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial] WHERE [ID] = @ID"

            Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddWithValue("@ID", intID)

                Using daTemp As New SqlDataAdapter(cmdToExecute)
                    Dim dsReturn As New clsDsSerial

                    daTemp.Fill(dsReturn, "Serial")

                    Return dsReturn
                End Using
            End Using

        Catch exThreadAbort As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetRecord: Error retrieving data from table ""Serial"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Retrieves <see cref="clsDsSerial"/> based on <paramref name="aspParams"/> (parameterized query)
    ''' </summary>
    ''' <returns>
    ''' Returns <see cref="clsDsSerial"/> based on <paramref name="aspParams"/>
    ''' </returns>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
                        ParamArray ByVal aspParams() As SqlParameter) As clsDsSerial
        ' Filters in the same way as the parameter-array GetDataSet. A caller expecting a single
        ' record must take the first row of the "Serial" table.
        Try
            Dim aryWheres As New List(Of String)
            Dim strSql As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                aryWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If aryWheres.Count > 0 Then strSql &= " WHERE " & Join(aryWheres.ToArray, " AND ")

            Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)

                Using daTemp As New SqlDataAdapter(cmdToExecute)
                    Dim dsReturn As New clsDsSerial

                    daTemp.Fill(dsReturn, "Serial")

                    Return dsReturn
                End Using
            End Using

        Catch exThreadAbort As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetRecord: Error retrieving data from table ""Serial"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Retrieves <see cref="clsDsSerial"/> based on <paramref name="aspParams"/> (parameterized query)
    ''' </summary>
    ''' <returns>
    ''' Returns <see cref="clsDsSerial"/> based on <paramref name="aspParams"/>
    ''' </returns>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
                        ByVal stTransaction As SqlTransaction, ParamArray ByVal aspParams() As SqlParameter) _
                        As clsDsSerial
        ' Applies the same String-means-LIKE rule as GetDataSetLike and returns the whole filled
        ' dataset.
        Try
            Dim aryWheres As New List(Of String)
            Dim strSql As String = "SELECT [HQID], [LastUpdated], [SerialNumber2], [SerialNumber3], [StoreID], [TransactionEntryID], [ID], [ItemID], [SerialNumber], [DBTimeStamp], [Status] FROM [Serial]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                If TypeOf spParam.Value Is String Then
                    aryWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aryWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If aryWheres.Count > 0 Then strSql &= " WHERE " & Join(aryWheres.ToArray, " AND ")

            Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)

                Using daTemp As New SqlDataAdapter(cmdToExecute)
                    Dim dsReturn As New clsDsSerial

                    daTemp.Fill(dsReturn, "Serial")

                    Return dsReturn
                End Using
            End Using

        Catch exThreadAbort As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.GetRecord: Error retrieving data from table ""Serial"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region " DELETE "

    ''' <summary>
    ''' Deletes <see cref="clsDsSerial"/> based on unique <paramref name="intID"/>
    ''' </summary>
    Friend Overloads Shared Sub Delete(ByVal intID As Integer)
        ' Opens and disposes a connection of its own, so the delete commits on its own and is not
        ' part of any transaction the caller may be holding.
        Try
            Dim strSql As String = "DELETE FROM [Serial] WHERE [ID] = @ID"

            Using cnConnection As New SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()

                Using cmdToExecute As New SqlCommand(strSql, cnConnection)
                    cmdToExecute.CommandTimeout = 15
                    cmdToExecute.Parameters.AddWithValue("@ID", intID)

                    ' The number of affected rows is not checked, so deleting an ID that does not
                    ' exist finishes without an error.
                    cmdToExecute.ExecuteNonQuery()
                End Using

                cnConnection.Close()
            End Using

        Catch exThreadAbort As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.Delete: Error deleting data from table ""Serial"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes <see cref="clsDsSerial"/> based on unique <paramref name="intID"/>
    ''' </summary>
    Friend Overloads Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)
        ' The caller's connection must already be open. It must also have no pending local
        ' transaction, because a SqlCommand without a transaction fails on such a connection; use
        ' the overload below in that case.
        Try
            Dim strSql As String = "DELETE FROM [Serial] WHERE [ID] = @ID"

            Using cmdToExecute As New SqlCommand(strSql, scConnection)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddWithValue("@ID", intID)

                cmdToExecute.ExecuteNonQuery()
            End Using

        Catch exThreadAbort As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.Delete: Error deleting data from table ""Serial"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes within the caller's transaction, so the row comes back if that transaction is rolled
    ''' back. The connection must be open and must own stTransaction.
    ''' </summary>
    Friend Overloads Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
                    ByVal intID As Integer)
        Try
            Dim strSql As String = "DELETE FROM [Serial] WHERE [ID] = @ID"

            Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddWithValue("@ID", intID)

                cmdToExecute.ExecuteNonQuery()
            End Using

        Catch exThreadAbort As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.Delete: Error deleting data from table ""Serial"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region " LookupDataRowFromTable "

    ''' <summary>
    ''' Searches an in-memory clsDtSerial with a DataTable.Select filter built from the parameters
    ''' and returns the first matching typed row, or Nothing. The database is not queried.
    ''' Conditions are joined with AND, and an empty parameter array gives an empty filter, which
    ''' matches every row.
    ''' </summary>
    Friend Overloads Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtSerial, _
                    ParamArray ByVal aspParams() As SqlParameter) As clsDrSerial
        Dim adrSearch As clsDrSerial()
        Dim aryLstCriteria As New List(Of String)

        Try
            ' Each value is written into the filter text as a literal, because DataTable
            ' expressions do not take parameters. Its type decides the quoting.
            For Each spParam As SqlParameter In aspParams
                ' Substring(1) removes only the first character, so the '@' check is what ensures
                ' the column name comes out right.
                If Not spParam.ParameterName.StartsWith("@") Then _
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

                If TypeOf spParam.Value Is String Then
                    ' Single quotes inside the value are doubled, so "AB'12" for @SerialNumber
                    ' becomes "SerialNumber = 'AB''12'". This is an exact match, not a LIKE.
                    aryLstCriteria.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")

                ElseIf TypeOf spParam.Value Is Boolean Then
                    ' Concatenation turns the Boolean into the text True or False, which is
                    ' compared as a quoted literal.
                    aryLstCriteria.Add(spParam.ParameterName.Substring(1) & " = '" & CBool(spParam.Value) & "'")

                ElseIf TypeOf spParam.Value Is Date Then
                    ' Dates are wrapped in # delimiters, which the DataTable expression syntax
                    ' reads as a date literal. Formatting them with the invariant culture keeps
                    ' the text independent of the machine's regional settings.
                    aryLstCriteria.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                                          spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))

                ElseIf IsNumeric(spParam.Value) Then
                    ' Strings are already handled above, so this branch catches numeric types.
                    ' Invariant formatting writes 12.5 with a period, and @ItemID = 42 becomes
                    ' "ItemID = 42".
                    aryLstCriteria.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                                          spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))

                Else
                    ' DBNull and other types land here. A Nothing value also reaches this point,
                    ' where GetType raises a NullReferenceException that the handler below wraps.
                    Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & _
                                        "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next

            ' The DataRow array returned by Select is cast to the typed row array so that callers
            ' receive clsDrSerial rows.
            adrSearch = CType(dtTable.Select(String.Join(" AND ", aryLstCriteria.ToArray)), clsDrSerial())

            ' No match returns Nothing rather than throwing, so callers must test the result
            ' before using it.
            If adrSearch Is Nothing OrElse adrSearch.Length = 0 Then Return Nothing

            ' Only the first match is returned. Any further rows that meet the same criteria are
            ' ignored.
            Return adrSearch(0)

        Catch exThreadAbort As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbSerial.LookupDataRowFromTable: Error filtering data in table ""Serial"": " & ex.Message, ex)

        End Try
    End Function

#End Region

End Class
