' Reads rows of the DORREZO_Dimension table into the typed containers clsDtDORREZO_Dimension (a
' table) or clsDsDORREZO_Dimension (a data set), using a SqlConnection the caller supplies. Every
' method follows the same path. It selects the four columns ID, Title, Type and HQID, optionally
' adds a WHERE clause built from an ID or from SqlParameters whose names double as column names,
' optionally adds ORDER BY, and then fills the result through a SqlDataAdapter. The methods share
' no state, and each one creates and disposes its own command and adapter. Failures other than a
' thread abort reach the caller as ApplicationException, with the original error as
' InnerException.
Imports System.Windows.Forms
Imports System.data
Imports System.data.sqlclient

Partial Friend NotInheritable Class clsDbDORREZO_Dimension

#Region "Methods: Get DataTable"

    ''' <summary>
    ''' Returns every row of the table. An empty table gives an empty clsDtDORREZO_Dimension, not
    ''' Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtDORREZO_Dimension
        ' The connection may be open or closed. Fill opens a closed connection and closes it
        ' again, but leaves an already open one open, so a caller can run several reads on one
        ' open connection.
        Try
            Dim strSQL As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"
            Using sqlCmd As New SqlCommand(strSQL, scConnection)
                ' The timeout is in seconds. A query that runs longer raises a SqlException, which
                ' the general handler below wraps.
                sqlCmd.CommandTimeout = 15
                Using sqlDa As New SqlDataAdapter(sqlCmd)
                    Dim dtData As New clsDtDORREZO_Dimension
                    ' When no rows come back, the table stays empty and is still returned.
                    sqlDa.Fill(dtData)
                    Return dtData
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            ' The abort is rethrown unchanged so that it is not hidden inside an
            ' ApplicationException.
            Throw
        Catch exp As Exception
            ' SQL errors, timeouts and connection problems all become one exception type. The
            ' message keeps the original text, and InnerException keeps the original exception
            ' with its stack trace.
            Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataTable: Error retrieving data from table ""DORREZO_Dimension"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' strOrderBy is inserted verbatim after ORDER BY, so it must be a complete SQL sort list such
    ''' as "[Title], [ID] DESC". An empty string leaves "ORDER BY" with nothing after it, which the
    ''' server rejects; this method then reports that as an ApplicationException.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtDORREZO_Dimension
        Try
            Dim strSQL As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension] ORDER BY " & strOrderBy
            Using sqlCmd As New SqlCommand(strSQL, scConnection)
                sqlCmd.CommandTimeout = 15
                Using sqlDa As New SqlDataAdapter(sqlCmd)
                    Dim dtData As New clsDtDORREZO_Dimension
                    sqlDa.Fill(dtData)
                    Return dtData
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataTable: Error retrieving data from table ""DORREZO_Dimension"": " & exp.Message, exp)
        End Try
    End Function

    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtDORREZO_Dimension
        Try
            Dim calWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"
            For Each sp As SqlParameter In aspParams
                ' Every name must start with "@", because the name is used both as the SQL
                ' placeholder and, without the "@", as the column name.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Trim('@'c) strips "@" from both ends, so "@HQID" gives "[HQID] = @HQID". A
                ' parameter whose Value is DBNull.Value yields a NULL comparison, which under the
                ' default ANSI_NULLS setting matches no rows.
                calWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            ' Calling with no parameters adds no WHERE clause and returns every row, the same as
            ' the first overload.
            If calWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(calWhere.ToArray, " AND ")
            End If
            Using sqlCmd As New SqlCommand(strSQL, scConnection)
                sqlCmd.CommandTimeout = 15
                ' The caller's own parameter objects are attached to this command, so their values
                ' and declared types are sent exactly as given.
                sqlCmd.Parameters.AddRange(aspParams)
                Using sqlDa As New SqlDataAdapter(sqlCmd)
                    Dim dtData As New clsDtDORREZO_Dimension
                    sqlDa.Fill(dtData)
                    Return dtData
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataTable: Error retrieving data from table ""DORREZO_Dimension"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' The WHERE clause is built as in the filtered overload, and ORDER BY is appended last, since
    ''' SQL requires it after WHERE.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtDORREZO_Dimension
        Try
            Dim calWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                calWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If calWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(calWhere.ToArray, " AND ")
            End If
            ' strOrderBy goes in verbatim, so it must be valid SQL sort text. An empty parameter
            ' list still gets ORDER BY, which then sorts the whole table.
            strSQL &= " ORDER BY " & strOrderBy
            Using sqlCmd As New SqlCommand(strSQL, scConnection)
                sqlCmd.CommandTimeout = 15
                sqlCmd.Parameters.AddRange(aspParams)
                Using sqlDa As New SqlDataAdapter(sqlCmd)
                    Dim dtData As New clsDtDORREZO_Dimension
                    sqlDa.Fill(dtData)
                    Return dtData
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataTable: Error retrieving data from table ""DORREZO_Dimension"": " & exp.Message, exp)
        End Try
    End Function

    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtDORREZO_Dimension
        Try
            Dim calWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Only a value that is actually a String passes this test. Nothing, DBNull.Value,
                ' numbers and dates fall to the equality branch.
                If TypeOf sp.Value Is String Then
                    ' Wildcards inside the value take effect. A value without % or _ matches only
                    ' the whole text, for example "Main" matches "Main" but not "Mainframe";
                    ' letter case follows the column's collation.
                    calWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    calWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If calWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(calWhere.ToArray, " AND ")
            End If
            Using sqlCmd As New SqlCommand(strSQL, scConnection)
                sqlCmd.CommandTimeout = 15
                sqlCmd.Parameters.AddRange(aspParams)
                Using sqlDa As New SqlDataAdapter(sqlCmd)
                    Dim dtData As New clsDtDORREZO_Dimension
                    sqlDa.Fill(dtData)
                    Return dtData
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataTable: Error retrieving data from table ""DORREZO_Dimension"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Combines the LIKE filtering above with a verbatim ORDER BY, which is appended after the
    ''' WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtDORREZO_Dimension
        Try
            Dim calWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                If TypeOf sp.Value Is String Then
                    calWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    calWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If calWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(calWhere.ToArray, " AND ")
            End If
            ' The sort text is appended even when no parameters were given, giving a sorted read
            ' of the whole table.
            strSQL &= " ORDER BY " & strOrderBy
            Using sqlCmd As New SqlCommand(strSQL, scConnection)
                sqlCmd.CommandTimeout = 15
                sqlCmd.Parameters.AddRange(aspParams)
                Using sqlDa As New SqlDataAdapter(sqlCmd)
                    Dim dtData As New clsDtDORREZO_Dimension
                    sqlDa.Fill(dtData)
                    Return dtData
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataTable: Error retrieving data from table ""DORREZO_Dimension"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Returns the rows whose ID equals intID, or an empty table when none match.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtDORREZO_Dimension
        Try
            Dim strSQL As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension] WHERE [ID] = @ID"
            Using sqlCmd As New SqlCommand(strSQL, scConnection)
                sqlCmd.CommandTimeout = 15
                ' AddWithValue infers SqlDbType.Int from the Integer argument, so the comparison
                ' with [ID] is typed, not textual.
                sqlCmd.Parameters.AddWithValue("@ID", intID)
                Using sqlDa As New SqlDataAdapter(sqlCmd)
                    Dim dtData As New clsDtDORREZO_Dimension
                    sqlDa.Fill(dtData)
                    Return dtData
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataTable: Error retrieving data from table ""DORREZO_Dimension"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' The sort applies only among the rows that share this ID; strOrderBy follows the same rules
    ''' as in the other sorted overloads.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtDORREZO_Dimension
        Try
            Dim strSQL As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension] WHERE [ID] = @ID" & " ORDER BY " & strOrderBy
            Using sqlCmd As New SqlCommand(strSQL, scConnection)
                sqlCmd.CommandTimeout = 15
                sqlCmd.Parameters.AddWithValue("@ID", intID)
                Using sqlDa As New SqlDataAdapter(sqlCmd)
                    Dim dtData As New clsDtDORREZO_Dimension
                    sqlDa.Fill(dtData)
                    Return dtData
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataTable: Error retrieving data from table ""DORREZO_Dimension"": " & exp.Message, exp)
        End Try
    End Function

#End Region

#Region "Methods: Get DataSet"

    ''' <summary>
    ''' Runs the same unfiltered query as the first GetDataTable but returns the typed data set, for
    ''' callers that need a DataSet rather than a single table.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsDORREZO_Dimension
        Try
            Dim strSQL As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"
            Using sqlCmd As New SqlCommand(strSQL, scConnection)
                sqlCmd.CommandTimeout = 15
                Using sqlDa As New SqlDataAdapter(sqlCmd)
                    Dim dsData As New clsDsDORREZO_Dimension
                    ' The source table name maps the rows into the typed table named
                    ' "DORREZO_Dimension". Any other name would add a separate, untyped table to
                    ' the data set.
                    sqlDa.Fill(dsData, "DORREZO_Dimension")
                    Return dsData
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            ' The message names GetDataSet, so DataSet failures can be told apart from table
            ' failures in logs.
            Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataSet: Error retrieving data from table ""DORREZO_Dimension"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Sorts the whole table as GetDataTableSort does, but fills the typed data set.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsDORREZO_Dimension
        Try
            Dim strSQL As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension] ORDER BY " & strOrderBy
            Using sqlCmd As New SqlCommand(strSQL, scConnection)
                sqlCmd.CommandTimeout = 15
                Using sqlDa As New SqlDataAdapter(sqlCmd)
                    Dim dsData As New clsDsDORREZO_Dimension
                    sqlDa.Fill(dsData, "DORREZO_Dimension")
                    Return dsData
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataSet: Error retrieving data from table ""DORREZO_Dimension"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Builds its WHERE clause with the same parameter rules as the filtered GetDataTable,
    ''' including the "@" check and name-to-column mapping, and fills the typed data set.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Dimension
        Try
            Dim calWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                calWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            ' With no parameters there is no WHERE clause, so every row is loaded.
            If calWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(calWhere.ToArray, " AND ")
            End If
            Using sqlCmd As New SqlCommand(strSQL, scConnection)
                sqlCmd.CommandTimeout = 15
                sqlCmd.Parameters.AddRange(aspParams)
                Using sqlDa As New SqlDataAdapter(sqlCmd)
                    Dim dsData As New clsDsDORREZO_Dimension
                    sqlDa.Fill(dsData, "DORREZO_Dimension")
                    Return dsData
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataSet: Error retrieving data from table ""DORREZO_Dimension"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Equality filtering followed by a verbatim ORDER BY, with the result placed in the typed data
    ''' set.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Dimension
        Try
            Dim calWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                calWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If calWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(calWhere.ToArray, " AND ")
            End If
            ' The sort text must be valid SQL, because it is placed after the WHERE clause
            ' unchanged.
            strSQL &= " ORDER BY " & strOrderBy
            Using sqlCmd As New SqlCommand(strSQL, scConnection)
                sqlCmd.CommandTimeout = 15
                sqlCmd.Parameters.AddRange(aspParams)
                Using sqlDa As New SqlDataAdapter(sqlCmd)
                    Dim dsData As New clsDsDORREZO_Dimension
                    sqlDa.Fill(dsData, "DORREZO_Dimension")
                    Return dsData
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataSet: Error retrieving data from table ""DORREZO_Dimension"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Applies the same rule as GetDataTableLike: string values use LIKE, and all other values,
    ''' including nulls, use equality. Rows go into the data set's "DORREZO_Dimension" table.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Dimension
        Try
            Dim calWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Only the runtime type of Value decides LIKE versus =; the parameter's declared
                ' SqlDbType plays no part.
                If TypeOf sp.Value Is String Then
                    calWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    calWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If calWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(calWhere.ToArray, " AND ")
            End If
            Using sqlCmd As New SqlCommand(strSQL, scConnection)
                sqlCmd.CommandTimeout = 15
                sqlCmd.Parameters.AddRange(aspParams)
                Using sqlDa As New SqlDataAdapter(sqlCmd)
                    Dim dsData As New clsDsDORREZO_Dimension
                    ' Rows still go into the typed table named "DORREZO_Dimension", as in the
                    ' other data-set methods.
                    sqlDa.Fill(dsData, "DORREZO_Dimension")
                    Return dsData
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataSet: Error retrieving data from table ""DORREZO_Dimension"": " & exp.Message, exp)
        End Try
    End Function

#End Region

End Class
