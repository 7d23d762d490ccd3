' Reads rows of the [Check] table into typed DataSet, DataTable and DataRow objects, always
' selecting the same six columns. The ParamArray overloads turn each SqlParameter's name into a
' test on the column of the same name: "=" by default, or LIKE for string values in the Like
' variants. The tests are joined with AND, and the caller's parameters are bound to the command;
' the Sort variants also append caller-supplied ORDER BY text. GetDataSet and GetRecord methods
' open their own connection from modDeclarations.Settings.RmsConnectionString, while GetDataRow
' methods run on a connection the caller passes and return only the first row. Every failure other
' than a thread abort is rethrown as an ApplicationException that names the method family and
' keeps the original as InnerException.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbCheck

#Region " GetDataSet Functions "

    ''' <summary>
    ''' Builds a filtered SELECT from the parameter names and returns a new clsDsCheck whose "Check"
    ''' table holds every matching row; with no parameters it returns the whole table.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsCheck
        Try
            ' Collects one '[Column] = @Column' test per parameter; the column name is the
            ' parameter name with '@' trimmed, so parameter names must match real column names of
            ' [Check].
            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' Names without '@' are rejected because the placeholder in the SQL is the name
                ' itself. This exception is thrown inside the Try, so callers see it wrapped again
                ' by the catch below, e.g. 'clsDbCheck.GetDataSet: Error retrieving data from
                ' table "Check": Parameter name missing leading '@'. Parameter: StoreID'.
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Example: '@StoreID' becomes '[StoreID] = @StoreID'. Trim removes '@' from both
                ' ends of the name, not just the front.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Same six columns as every other query in this class; Fill maps them by name into the
            ' typed clsDsCheck table.
            Dim strSQL As String = _
                    "SELECT " & _
                        "[ID], " & _
                        "[LookupCode], " & _
                        "[AccountName], " & _
                        "[StatusCode], " & _
                        "[DBTimeStamp], " & _
                        "[StoreID] " & _
                        "FROM [Check]"
            ' Skipping WHERE when the list is empty keeps the SQL valid; with parameters @StoreID
            ' and @StatusCode the text ends 'FROM [Check] WHERE [StoreID] = @StoreID AND
            ' [StatusCode] = @StatusCode'.
            If (lstWhere.Count > 0) Then
                strSQL &= " WHERE " & String.Join(" AND ", lstWhere.ToArray)
            End If
            ' Each call opens and disposes its own connection, so nothing is shared between calls;
            ' leaving the Using blocks on Return disposes the adapter, command and connection in
            ' turn.
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' 15-second limit; a slower query raises a SqlException that the catch below
                    ' wraps.
                    scCommand.CommandTimeout = 15
                    ' The caller's parameter objects are bound as they are, so their names are the
                    ' same ones written into the WHERE text above.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsTemp As New clsDsCheck()
                        ' Rows land in the DataSet table named "Check"; an empty result still
                        ' returns the DataSet, with zero rows rather than Nothing.
                        sdaAdapter.Fill(dsTemp, "Check")
                        Return dsTemp
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so the general handler below does not turn it
            ' into an ApplicationException.
            Throw
        Catch ex As Exception
            ' Other errors, including the '@' check above and connection or SQL failures, are
            ' wrapped with the table name and the original message, keeping the original as
            ' InnerException.
            Throw New ApplicationException("clsDbCheck.GetDataSet: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same filtering and binding as the ParamArray GetDataSet, plus an ORDER BY clause taken from
    ''' strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsCheck
        Try
            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strSQL As String = _
                    "SELECT " & _
                        "[ID], " & _
                        "[LookupCode], " & _
                        "[AccountName], " & _
                        "[StatusCode], " & _
                        "[DBTimeStamp], " & _
                        "[StoreID] " & _
                        "FROM [Check]"
            If (lstWhere.Count > 0) Then
                strSQL &= " WHERE " & String.Join(" AND ", lstWhere.ToArray)
            End If
            ' strOrderBy is appended as raw SQL text, not as a parameter, so it must be a complete
            ' sort list such as '[AccountName], [ID] DESC'; an empty string leaves 'ORDER BY' with
            ' nothing after it and the query fails with a wrapped SqlException.
            strSQL &= " ORDER BY " & strOrderBy
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsTemp As New clsDsCheck()
                        sdaAdapter.Fill(dsTemp, "Check")
                        Return dsTemp
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCheck.GetDataSet: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Like the ParamArray GetDataSet, but string-valued parameters are matched with LIKE so the
    ''' caller can put % or _ wildcards in the value.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsCheck
        Try
            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The choice depends on the runtime type of Value, not on SqlDbType: a String
                ' value 'Sm%' on @AccountName gives '[AccountName] LIKE @AccountName', matching
                ' names that start with 'Sm', while an Int32 value 3 on @StoreID gives '[StoreID]
                ' = @StoreID'. A string without wildcards behaves much like equality.
                If (TypeOf spParam.Value Is String) Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            Dim strSQL As String = _
                    "SELECT " & _
                        "[ID], " & _
                        "[LookupCode], " & _
                        "[AccountName], " & _
                        "[StatusCode], " & _
                        "[DBTimeStamp], " & _
                        "[StoreID] " & _
                        "FROM [Check]"
            If (lstWhere.Count > 0) Then
                strSQL &= " WHERE " & String.Join(" AND ", lstWhere.ToArray)
            End If
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The pattern travels as the parameter's value; the SQL text only ever holds
                    ' the placeholder name.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsTemp As New clsDsCheck()
                        sdaAdapter.Fill(dsTemp, "Check")
                        Return dsTemp
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCheck.GetDataSet: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the LIKE-for-strings filtering of GetDataSetLike with the raw ORDER BY text of
    ''' GetDataSetSort.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsCheck
        Try
            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If (TypeOf spParam.Value Is String) Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            Dim strSQL As String = _
                    "SELECT " & _
                        "[ID], " & _
                        "[LookupCode], " & _
                        "[AccountName], " & _
                        "[StatusCode], " & _
                        "[DBTimeStamp], " & _
                        "[StoreID] " & _
                        "FROM [Check]"
            If (lstWhere.Count > 0) Then
                strSQL &= " WHERE " & String.Join(" AND ", lstWhere.ToArray)
            End If
            ' Appended after the WHERE clause so the statement keeps SQL's clause order;
            ' strOrderBy goes in unchanged.
            strSQL &= " ORDER BY " & strOrderBy
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsTemp As New clsDsCheck()
                        sdaAdapter.Fill(dsTemp, "Check")
                        Return dsTemp
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCheck.GetDataSet: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a clsDsCheck holding the rows whose [ID] equals intID; the SQL text is fixed and
    ''' only the bound value varies.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intID As Int32) As clsDsCheck
        Try
            Dim strSQL As String = _
                "SELECT " & _
                    "[ID], " & _
                    "[LookupCode], " & _
                    "[AccountName], " & _
                    "[StatusCode], " & _
                    "[DBTimeStamp], " & _
                    "[StoreID] " & _
                    "FROM [Check] WHERE [ID] = @ID"
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Int32 argument, giving an int
                    ' parameter.
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsTemp As New clsDsCheck()
                        sdaAdapter.Fill(dsTemp, "Check")
                        Return dsTemp
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCheck.GetDataSet: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Single-ID lookup with strOrderBy concatenated after the fixed WHERE exactly as given.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Int32) As clsDsCheck
        Try
            Dim strSQL As String = _
                "SELECT " & _
                    "[ID], " & _
                    "[LookupCode], " & _
                    "[AccountName], " & _
                    "[StatusCode], " & _
                    "[DBTimeStamp], " & _
                    "[StoreID] " & _
                    "FROM [Check] WHERE [ID] = @ID" & _
                    " ORDER BY " & strOrderBy
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The sort only affects the result when more than one row has this [ID].
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsTemp As New clsDsCheck()
                        sdaAdapter.Fill(dsTemp, "Check")
                        Return dsTemp
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCheck.GetDataSet: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
    End Function

#Region " GetRecord Functions "

    ''' <summary>
    ''' Runs the same [ID] lookup as GetDataSet(intID) and also returns a full clsDsCheck rather
    ''' than a single row; only the error-message prefix differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intID As Int32) As clsDsCheck
        Try
            Dim strSQL As String = _
                "SELECT " & _
                    "[ID], " & _
                    "[LookupCode], " & _
                    "[AccountName], " & _
                    "[StatusCode], " & _
                    "[DBTimeStamp], " & _
                    "[StoreID] " & _
                    "FROM [Check] WHERE [ID] = @ID"
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsTemp As New clsDsCheck()
                        sdaAdapter.Fill(dsTemp, "Check")
                        Return dsTemp
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCheck.GetRecord: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same WHERE building and parameter binding as the ParamArray GetDataSet; the result is the
    ''' whole filled DataSet, so it holds more than one row if the filters match several.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsCheck
        Try
            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strSQL As String = _
                    "SELECT " & _
                        "[ID], " & _
                        "[LookupCode], " & _
                        "[AccountName], " & _
                        "[StatusCode], " & _
                        "[DBTimeStamp], " & _
                        "[StoreID] " & _
                        "FROM [Check]"
            If (lstWhere.Count > 0) Then
                strSQL &= " WHERE " & String.Join(" AND ", lstWhere.ToArray)
            End If
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsTemp As New clsDsCheck()
                        sdaAdapter.Fill(dsTemp, "Check")
                        Return dsTemp
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCheck.GetRecord: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' LIKE-for-strings variant of the ParamArray GetRecord; string values may carry wildcards, and
    ''' other values are compared with "=".
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsCheck
        Try
            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If (TypeOf spParam.Value Is String) Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            Dim strSQL As String = _
                    "SELECT " & _
                        "[ID], " & _
                        "[LookupCode], " & _
                        "[AccountName], " & _
                        "[StatusCode], " & _
                        "[DBTimeStamp], " & _
                        "[StoreID] " & _
                        "FROM [Check]"
            If (lstWhere.Count > 0) Then
                strSQL &= " WHERE " & String.Join(" AND ", lstWhere.ToArray)
            End If
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim dsTemp As New clsDsCheck()
                        sdaAdapter.Fill(dsTemp, "Check")
                        Return dsTemp
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCheck.GetRecord: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#End Region

#Region " GetDataRow Functions "

    ''' <summary>
    ''' Reads the whole [Check] table on the caller's connection and returns its first row cast to
    ''' clsDrCheck, or Nothing when the table is empty.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrCheck
        ' Stays Nothing unless a row is found, which is how callers detect "no match".
        Dim drTemp As clsDrCheck = Nothing
        Try
            Dim strSQL As String = _
                "SELECT " & _
                    "[ID], " & _
                    "[LookupCode], " & _
                    "[AccountName], " & _
                    "[StatusCode], " & _
                    "[DBTimeStamp], " & _
                    "[StoreID] " & _
                    "FROM [Check]"
            ' The connection is neither opened nor closed here; SqlDataAdapter.Fill opens a closed
            ' connection for the call and closes it again, and leaves an already open one open.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtTemp As New clsDtCheck()
                        ' Fill populates the typed table itself, with no DataSet around it; the
                        ' cast below expects its rows to be clsDrCheck instances.
                        sdaAdapter.Fill(dtTemp)
                        ' With no ORDER BY, which row comes first is up to the server; all rows
                        ' are still read into the table even though only one is returned.
                        If (dtTemp.Rows.Count > 0) Then
                            drTemp = CType(dtTemp.Rows(0), clsDrCheck)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCheck.GetDataRow: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
        ' Returned after the Try so the empty-result case yields Nothing instead of throwing.
        Return drTemp
    End Function

    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrCheck
        Dim drTemp As clsDrCheck = Nothing
        Try
            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Example: parameters @LookupCode and @StoreID produce 'WHERE [LookupCode] =
                ' @LookupCode AND [StoreID] = @StoreID'.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strSQL As String = _
                    "SELECT " & _
                        "[ID], " & _
                        "[LookupCode], " & _
                        "[AccountName], " & _
                        "[StatusCode], " & _
                        "[DBTimeStamp], " & _
                        "[StoreID] " & _
                        "FROM [Check]"
            If (lstWhere.Count > 0) Then
                strSQL &= " WHERE " & String.Join(" AND ", lstWhere.ToArray)
            End If
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' Binding the caller's parameters here fills the placeholders; an empty array
                ' leaves the query unfiltered, so the first row of the whole table comes back.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtTemp As New clsDtCheck()
                        sdaAdapter.Fill(dtTemp)
                        If (dtTemp.Rows.Count > 0) Then
                            ' Only the first match is kept; if the filters match several rows the
                            ' rest are dropped with the table.
                            drTemp = CType(dtTemp.Rows(0), clsDrCheck)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCheck.GetDataRow: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
        Return drTemp
    End Function

    ''' <summary>
    ''' LIKE-for-strings form of the filtered GetDataRow, running on the caller's connection and
    ''' returning the first match or Nothing.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrCheck
        Dim drTemp As clsDrCheck = Nothing
        Try
            Dim lstWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' A String value such as 'CHK%' selects by pattern, so several rows may match and
                ' only the first is returned below.
                If (TypeOf spParam.Value Is String) Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            Dim strSQL As String = _
                    "SELECT " & _
                        "[ID], " & _
                        "[LookupCode], " & _
                        "[AccountName], " & _
                        "[StatusCode], " & _
                        "[DBTimeStamp], " & _
                        "[StoreID] " & _
                        "FROM [Check]"
            If (lstWhere.Count > 0) Then
                strSQL &= " WHERE " & String.Join(" AND ", lstWhere.ToArray)
            End If
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtTemp As New clsDtCheck()
                        ' As in the other GetDataRow methods, Fill leaves the caller's connection
                        ' in the open or closed state it had on entry.
                        sdaAdapter.Fill(dtTemp)
                        If (dtTemp.Rows.Count > 0) Then
                            drTemp = CType(dtTemp.Rows(0), clsDrCheck)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Failures are wrapped with the 'GetDataRow' prefix, the same text the equality
            ' version uses.
            Throw New ApplicationException("clsDbCheck.GetDataRow: Error retrieving data from table ""Check"": " & ex.Message, ex)
        End Try
        Return drTemp
    End Function

#End Region

End Class
