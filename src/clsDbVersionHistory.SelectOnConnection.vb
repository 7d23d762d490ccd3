' Reads rows of the VersionHistory table over a connection the caller supplies, and returns them
' as a single typed row, a typed table or a typed data set. Each method builds a SELECT of the
' same six columns. It may then add a WHERE clause, built either from an ID or from the names of
' SqlParameter objects, and may append an ORDER BY string that ValidatedOrderBy checks first. The
' query runs through a SqlDataAdapter with a 15-second command timeout. A parameter's name doubles
' as its column name, so "@Version" becomes "[Version] = @Version", or "[Version] LIKE @Version"
' in the Like methods when the value is a String. Any error except a thread abort is rethrown as
' an ApplicationException that keeps the original as its inner exception.
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbVersionHistory

    '''<summary>
    '''Make sure a sort expression only names columns of the table, optionally with ASC or DESC.
    '''</summary>
    Private Shared Function ValidatedOrderBy(ByVal strOrderBy As String) As String

        ' The expression is split on commas, and every part must pass on its own. For example
        ' "Version DESC, [Date]" gives "Version DESC" and " [Date]", which both match. An empty
        ' string gives one empty part, which fails and throws, so every caller must pass at least
        ' one column.
        For Each strPart As String In Split(strOrderBy, ",")

            ' The match ignores case, so "version asc" passes. Whitespace around each part is
            ' allowed, and each column may carry brackets and a single ASC or DESC. Any other
            ' word, expression or column name rejects the whole string.
            If Not Regex.IsMatch(strPart, _
             "^\s*\[?(ID|Version|Description|Date|DBTimeStamp|StoreID)\]?(\s+(ASC|DESC))?\s*$", _
             RegexOptions.IgnoreCase) Then
                ' The message quotes the whole expression, not only the failing part. Every caller
                ' runs this inside its Try, so the caller receives it wrapped in a second
                ' ApplicationException.
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

        Next

        ' The input is returned unchanged, with its own spacing and casing, and is pasted into the
        ' SQL as is.
        Return strOrderBy

    End Function 'ValidatedOrderBy

    '''<summary>
    '''Fill a <see cref="clsDrVersionHistory"/> object with values from the database.
    '''</summary>
    Friend Shared Function GetDataRowLike( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDrVersionHistory
        ' Stays Nothing unless a row is found, and Nothing is what the caller gets for "no match".
        Dim drData As clsDrVersionHistory = Nothing

        Try

            ' Holds one condition per parameter; they are joined with AND, so a row must satisfy
            ' all of them.
            Dim lstWhere As New List(Of String)

            Dim strSQL As String = _
             "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID]" & _
             " FROM [VersionHistory]"

            ' With zero parameters no WHERE is added, and the method returns the first row of the
            ' whole table. There is no ORDER BY, so which row comes first is up to the server.
            For Each ThisParam As SqlClient.SqlParameter In aspParams

                ' The same name serves as the SQL placeholder and, once the "@" is stripped, as
                ' the column name. Without the prefix the placeholder in the text would not match
                ' the parameter.
                If Not ThisParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                     & ThisParam.ParameterName)
                End If

                ' String values are compared with LIKE, so the caller may put % or _ wildcards in
                ' them. For example, @Description set to "Fix%" gives "[Description] LIKE
                ' @Description". Any other value, including Nothing or DBNull, gets "=".
                If TypeOf ThisParam.Value Is String Then
                    ' Trim removes "@" from both ends of the name, and the rest is wrapped in
                    ' brackets as the column name.
                    lstWhere.Add("[" & ThisParam.ParameterName.Trim("@"c) & "] LIKE " & ThisParam.ParameterName)
                Else
                    lstWhere.Add("[" & ThisParam.ParameterName.Trim("@"c) & "] = " & ThisParam.ParameterName)
                End If

            Next

            ' Join puts " AND " between conditions. Two parameters, @Version and @StoreID, give "
            ' WHERE [Version] LIKE @Version AND [StoreID] = @StoreID" when the first is a String
            ' and the second is not.
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' SqlDataAdapter.Fill opens the connection for the call if it is closed and closes it
            ' afterwards; an open connection is left open.
            Using scStored As New SqlClient.SqlCommand(strSQL, scConnection)

                scStored.CommandTimeout = 15
                ' The caller's own parameter objects are attached to this command, so their names
                ' must match the placeholders built above.
                scStored.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlClient.SqlDataAdapter(scStored)

                    Using dtData As New clsDtVersionHistory

                        ' Fill loads every matching row into the typed table, even though only one
                        ' is kept below.
                        daAdapter.Fill(dtData)

                        If dtData.Rows.Count > 0 Then
                            ' Only the first row is returned, and any further matches are dropped.
                            ' The DirectCast needs the typed table to produce clsDrVersionHistory
                            ' rows; if it does not, the cast exception is wrapped by the catch
                            ' below.
                            drData = DirectCast(dtData.Rows(0), clsDrVersionHistory)
                        End If

                    End Using 'dtData

                End Using 'daAdapter

            End Using 'scStored

        Catch exThreadAbort As Threading.ThreadAbortException

            ' A thread abort is passed on unchanged rather than wrapped. This Catch has to come
            ' before the general one because the first matching Catch wins.
            Throw

        Catch ex As Exception

            ' Passing ex as the inner exception keeps the original error type and stack for the
            ' caller.
            Throw New ApplicationException( _
             "clsDbVersionHistory.GetDataRow: Error retrieving data from table ""VersionHistory"": " _
              & ex.Message, ex)

        End Try

        Return drData

    End Function 'GetDataRowLike

    '''<summary>
    '''Fill a <see cref="clsDrVersionHistory"/> object with values from the database.
    '''</summary>
    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Int32 _
    ) As clsDrVersionHistory
        ' As in GetDataRowLike, Nothing is returned when no row has this ID.
        Dim drData As clsDrVersionHistory = Nothing

        Try

            ' The ID is a typed argument under a fixed placeholder, so no name check or WHERE
            ' building is needed.
            Dim strSQL As String = _
             "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID]" & _
             " FROM [VersionHistory]" & _
             " WHERE [ID] = @ID"

            Using scStored As New SqlClient.SqlCommand(strSQL, scConnection)

                scStored.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Int32 argument.
                scStored.Parameters.AddWithValue("@ID", intID)

                Using daAdapter As New SqlClient.SqlDataAdapter(scStored)

                    Using dtData As New clsDtVersionHistory

                        daAdapter.Fill(dtData)

                        If dtData.Rows.Count > 0 Then
                            ' If more than one row shares the ID, only the first is returned.
                            drData = DirectCast(dtData.Rows(0), clsDrVersionHistory)
                        End If

                    End Using 'dtData

                End Using 'daAdapter

            End Using 'scStored

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbVersionHistory.GetDataRow: Error retrieving data from table ""VersionHistory"": " _
              & ex.Message, ex)

        End Try

        Return drData

    End Function 'GetDataRow

    '''<summary>
    '''Fill a <see cref="clsDtVersionHistory"/> object with values from the database.
    '''</summary>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlClient.SqlConnection _
    ) As clsDtVersionHistory

        Try

            ' Every row is read, in whatever order the server returns them.
            Dim strSQL As String = _
             "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID]" & _
             " FROM [VersionHistory]"

            Using scStored As New SqlClient.SqlCommand(strSQL, scConnection)

                scStored.CommandTimeout = 15

                Using daAdapter As New SqlClient.SqlDataAdapter(scStored)

                    ' The function name serves as the return variable. If Fill throws, the catch
                    ' throws too, so the half-filled table never reaches the caller.
                    GetDataTable = New clsDtVersionHistory
                    daAdapter.Fill(GetDataTable)

                End Using 'daAdapter

            End Using 'scStored

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " _
              & ex.Message, ex)

        End Try

    End Function 'GetDataTable

    '''<summary>
    '''Fill a <see cref="clsDtVersionHistory"/> object with values from the database.
    '''</summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlClient.SqlConnection _
    ) As clsDtVersionHistory

        Try

            ' ValidatedOrderBy runs while the string is built, so a bad sort expression throws
            ' before any command exists, and the catch below wraps it.
            Dim strSQL As String = _
             "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID]" & _
             " FROM [VersionHistory]" & _
             " ORDER BY " & ValidatedOrderBy(strOrderBy)

            Using scStored As New SqlClient.SqlCommand(strSQL, scConnection)

                scStored.CommandTimeout = 15

                Using daAdapter As New SqlClient.SqlDataAdapter(scStored)

                    GetDataTableSort = New clsDtVersionHistory
                    ' Rows arrive in the validated order; the table itself is not sorted
                    ' afterwards.
                    daAdapter.Fill(GetDataTableSort)

                End Using 'daAdapter

            End Using 'scStored

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " _
              & ex.Message, ex)

        End Try

    End Function 'GetDataTableSort

    '''<summary>
    '''Fill a <see cref="clsDtVersionHistory"/> object with values from the database.
    '''</summary>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDtVersionHistory

        Try

            Dim lstWhere As New List(Of String)

            Dim strSQL As String = _
             "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID]" & _
             " FROM [VersionHistory]"

            ' Unlike the Like variants, every parameter gets "=" even when its value is a String.
            ' A value such as "Fix%" therefore matches only that literal text.
            For Each ThisParam As SqlClient.SqlParameter In aspParams

                If Not ThisParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                     & ThisParam.ParameterName)
                End If

                ' Zero parameters leave lstWhere empty, and the whole table is returned.
                lstWhere.Add("[" & ThisParam.ParameterName.Trim("@"c) & "] = " & ThisParam.ParameterName)

            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using scStored As New SqlClient.SqlCommand(strSQL, scConnection)

                scStored.CommandTimeout = 15
                ' The parameters are added only after the SQL text is complete. Each name appears
                ' once in the text and once in the collection.
                scStored.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlClient.SqlDataAdapter(scStored)

                    GetDataTable = New clsDtVersionHistory
                    daAdapter.Fill(GetDataTable)

                End Using 'daAdapter

            End Using 'scStored

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " _
              & ex.Message, ex)

        End Try

    End Function 'GetDataTable

    '''<summary>
    '''Fill a <see cref="clsDtVersionHistory"/> object with values from the database.
    '''</summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDtVersionHistory

        Try

            Dim lstWhere As New List(Of String)

            ' Same WHERE building as the equality GetDataTable, with sorting added.
            Dim strSQL As String = _
             "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID]" & _
             " FROM [VersionHistory]"

            For Each ThisParam As SqlClient.SqlParameter In aspParams

                If Not ThisParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                     & ThisParam.ParameterName)
                End If

                lstWhere.Add("[" & ThisParam.ParameterName.Trim("@"c) & "] = " & ThisParam.ParameterName)

            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' ORDER BY has to follow WHERE in SQL, so it is appended only after the optional WHERE
            ' clause.
            strSQL &= " ORDER BY " & ValidatedOrderBy(strOrderBy)

            Using scStored As New SqlClient.SqlCommand(strSQL, scConnection)

                scStored.CommandTimeout = 15
                scStored.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlClient.SqlDataAdapter(scStored)

                    GetDataTableSort = New clsDtVersionHistory
                    ' With no parameters this gives the same result as
                    ' GetDataTableSort(strOrderBy, scConnection).
                    daAdapter.Fill(GetDataTableSort)

                End Using 'daAdapter

            End Using 'scStored

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " _
              & ex.Message, ex)

        End Try

    End Function 'GetDataTableSort

    '''<summary>
    '''Fill a <see cref="clsDtVersionHistory"/> object with values from the database.
    '''</summary>
    Friend Shared Function GetDataTableLike( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDtVersionHistory

        Try

            Dim lstWhere As New List(Of String)

            Dim strSQL As String = _
             "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID]" & _
             " FROM [VersionHistory]"

            For Each ThisParam As SqlClient.SqlParameter In aspParams

                If Not ThisParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                     & ThisParam.ParameterName)
                End If

                ' As in GetDataRowLike, String values use LIKE and all other values use "=". The
                ' rows come back as a whole table instead of a single row.
                If TypeOf ThisParam.Value Is String Then
                    lstWhere.Add("[" & ThisParam.ParameterName.Trim("@"c) & "] LIKE " & ThisParam.ParameterName)
                Else
                    lstWhere.Add("[" & ThisParam.ParameterName.Trim("@"c) & "] = " & ThisParam.ParameterName)
                End If

            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using scStored As New SqlClient.SqlCommand(strSQL, scConnection)

                scStored.CommandTimeout = 15
                ' Parameters with a Nothing or DBNull value still get "="; under SQL comparison
                ' rules such a condition matches no rows.
                scStored.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlClient.SqlDataAdapter(scStored)

                    GetDataTableLike = New clsDtVersionHistory
                    daAdapter.Fill(GetDataTableLike)

                End Using 'daAdapter

            End Using 'scStored

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " _
              & ex.Message, ex)

        End Try

    End Function 'GetDataTableLike

    '''<summary>
    '''Fill a <see cref="clsDtVersionHistory"/> object with values from the database.
    '''</summary>
    Friend Shared Function GetDataTableLikeSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDtVersionHistory

        Try

            Dim lstWhere As New List(Of String)

            Dim strSQL As String = _
             "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID]" & _
             " FROM [VersionHistory]"

            For Each ThisParam As SqlClient.SqlParameter In aspParams

                If Not ThisParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                     & ThisParam.ParameterName)
                End If

                ' The same String-to-LIKE rule as GetDataTableLike, followed by the validated
                ' ORDER BY.
                If TypeOf ThisParam.Value Is String Then
                    lstWhere.Add("[" & ThisParam.ParameterName.Trim("@"c) & "] LIKE " & ThisParam.ParameterName)
                Else
                    lstWhere.Add("[" & ThisParam.ParameterName.Trim("@"c) & "] = " & ThisParam.ParameterName)
                End If

            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' Validation happens before any query runs, so a bad sort column fails even when the
            ' WHERE part is valid.
            strSQL &= " ORDER BY " & ValidatedOrderBy(strOrderBy)

            Using scStored As New SqlClient.SqlCommand(strSQL, scConnection)

                scStored.CommandTimeout = 15
                scStored.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlClient.SqlDataAdapter(scStored)

                    GetDataTableLikeSort = New clsDtVersionHistory
                    daAdapter.Fill(GetDataTableLikeSort)

                End Using 'daAdapter

            End Using 'scStored

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " _
              & ex.Message, ex)

        End Try

    End Function 'GetDataTableLikeSort

    '''<summary>
    '''Fill a <see cref="clsDtVersionHistory"/> object with values from the database.
    '''</summary>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Int32 _
    ) As clsDtVersionHistory

        Try

            ' When no row has the ID this returns an empty table, not Nothing, unlike GetDataRow.
            Dim strSQL As String = _
             "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID]" & _
             " FROM [VersionHistory]" & _
             " WHERE [ID] = @ID"

            Using scStored As New SqlClient.SqlCommand(strSQL, scConnection)

                scStored.CommandTimeout = 15
                ' The placeholder name is fixed, so callers cannot mix in other conditions here.
                scStored.Parameters.AddWithValue("@ID", intID)

                Using daAdapter As New SqlClient.SqlDataAdapter(scStored)

                    GetDataTable = New clsDtVersionHistory
                    daAdapter.Fill(GetDataTable)

                End Using 'daAdapter

            End Using 'scStored

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " _
              & ex.Message, ex)

        End Try

    End Function 'GetDataTable

    '''<summary>
    '''Fill a <see cref="clsDtVersionHistory"/> object with values from the database.
    '''</summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Int32 _
    ) As clsDtVersionHistory

        Try

            ' Ordering only matters when several rows share the same ID.
            Dim strSQL As String = _
             "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID]" & _
             " FROM [VersionHistory]" & _
             " WHERE [ID] = @ID" & _
             " ORDER BY " & ValidatedOrderBy(strOrderBy)

            Using scStored As New SqlClient.SqlCommand(strSQL, scConnection)

                scStored.CommandTimeout = 15
                scStored.Parameters.AddWithValue("@ID", intID)

                Using daAdapter As New SqlClient.SqlDataAdapter(scStored)

                    GetDataTableSort = New clsDtVersionHistory
                    daAdapter.Fill(GetDataTableSort)

                End Using 'daAdapter

            End Using 'scStored

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbVersionHistory.GetDataTable: Error retrieving data from table ""VersionHistory"": " _
              & ex.Message, ex)

        End Try

    End Function 'GetDataTableSort

    '''<summary>
    '''Fill a <see cref="clsDsVersionHistory"/> object with values from the database.
    '''</summary>
    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlClient.SqlConnection _
    ) As clsDsVersionHistory

        Try

            Dim strSQL As String = _
             "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID]" & _
             " FROM [VersionHistory]"

            Using scStored As New SqlClient.SqlCommand(strSQL, scConnection)

                scStored.CommandTimeout = 15

                Using daAdapter As New SqlClient.SqlDataAdapter(scStored)

                    GetDataSet = New clsDsVersionHistory
                    ' Fill with the source table name "VersionHistory" places the rows in the data
                    ' set table of that name. The adapter creates that table if the data set lacks
                    ' it.
                    daAdapter.Fill(GetDataSet, "VersionHistory")

                End Using 'daAdapter

            End Using 'scStored

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbVersionHistory.GetDataSet: Error retrieving data from table ""VersionHistory"": " _
              & ex.Message, ex)

        End Try

    End Function 'GetDataSet

    '''<summary>
    '''Fill a <see cref="clsDsVersionHistory"/> object with values from the database.
    '''</summary>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlClient.SqlConnection _
    ) As clsDsVersionHistory

        Try

            ' The sort expression is checked as in GetDataTableSort before the command is built.
            Dim strSQL As String = _
             "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID]" & _
             " FROM [VersionHistory]" & _
             " ORDER BY " & ValidatedOrderBy(strOrderBy)

            Using scStored As New SqlClient.SqlCommand(strSQL, scConnection)

                scStored.CommandTimeout = 15

                Using daAdapter As New SqlClient.SqlDataAdapter(scStored)

                    GetDataSetSort = New clsDsVersionHistory
                    ' Rows go to the same "VersionHistory" table as in GetDataSet, in the
                    ' validated order.
                    daAdapter.Fill(GetDataSetSort, "VersionHistory")

                End Using 'daAdapter

            End Using 'scStored

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbVersionHistory.GetDataSet: Error retrieving data from table ""VersionHistory"": " _
              & ex.Message, ex)

        End Try

    End Function 'GetDataSetSort

    '''<summary>
    '''Fill a <see cref="clsDsVersionHistory"/> object with values from the database.
    '''</summary>
    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDsVersionHistory

        Try

            Dim lstWhere As New List(Of String)

            Dim strSQL As String = _
             "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp], [StoreID]" & _
             " FROM [VersionHistory]"

            ' Builds equality conditions exactly as the parameter version of GetDataTable does;
            ' String values are not compared with LIKE.
            For Each ThisParam As SqlClient.SqlParameter In aspParams

                If Not ThisParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                     & ThisParam.ParameterName)
                End If

                ' A name such as "@ID" becomes "[ID] = @ID"; names are not checked against the
                ' table's columns.
                lstWhere.Add("[" & ThisParam.ParameterName.Trim("@"c) & "] = " & ThisParam.ParameterName)

            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using scStored As New SqlClient.SqlCommand(strSQL, scConnection)

                scStored.CommandTimeout = 15
                scStored.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlClient.SqlDataAdapter(scStored)

                    GetDataSet = New clsDsVersionHistory
                    ' Rows that satisfy every condition go to the data set's "VersionHistory"
                    ' table; with no matches that table is left empty.
                    daAdapter.Fill(GetDataSet, "VersionHistory")

                End Using 'daAdapter

            End Using 'scStored

        Catch exThreadAbort As Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbVersionHistory.GetDataSet: Error retrieving data from table ""VersionHistory"": " _
              & ex.Message, ex)

        End Try

    End Function 'GetDataSet

End Class 'clsDbVersionHistory
