' Reads rows of the PIC_OrderDetail table over a connection the caller supplies and returns them
' in typed containers: clsDtPIC_OrderDetail for the GetDataTable pair, and clsDsPIC_OrderDetail,
' filled under the table name "PIC_OrderDetail", for the others. Every method selects the same ten
' columns. They differ only in the WHERE clause they build (a single ID, one equality or LIKE test
' per SqlParameter, or none) and in whether they append an ORDER BY made from the text
' CheckOrderBy returns. Each call builds a fresh command with a 15-second timeout and lets
' SqlDataAdapter.Fill run it, so Fill opens a closed connection and closes it again, while an open
' one stays open for the caller. Failures reach the caller as an ApplicationException that carries
' a method-name prefix and keeps the original exception as InnerException; a ThreadAbortException
' passes through unchanged.
Partial Friend NotInheritable Class clsDbPIC_OrderDetail

#Region "Data Selects"

    ''' <summary>
    ''' Returns a table with the row whose ID equals intID, or an empty table when no row matches.
    ''' It runs the same query as GetDataSet(scConnection, intID), but fills a standalone typed
    ''' table rather than a dataset.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intID As Integer) As clsDtPIC_OrderDetail
        Try
            ' The ID travels as the @ID parameter instead of being spliced into the text, so the
            ' statement text is the same for every ID.
            Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail] WHERE [ID] = @ID"
            ' Both Using blocks dispose the command and the adapter when Return leaves them or an
            ' exception escapes. The connection is not disposed, because it belongs to the caller.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                ' The value is in seconds. A query that runs longer fails with a SqlException, and
                ' the general catch below wraps it.
                scCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID goes to the
                ' server as an int.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' Each call creates a new table, so results from separate calls never share
                    ' rows.
                    Dim dtCache As New clsDtPIC_OrderDetail
                    ' Fill opens scConnection if it is closed and closes it afterwards. A
                    ' connection passed in already open stays open, so a caller that shares one
                    ' connection across several calls must keep it open itself.
                    sdaAdapter.Fill(dtCache)
                    Return dtCache
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Rethrowing here keeps a thread abort from being disguised as an ApplicationException
            ' by the general handler below.
            Throw
        Catch ex As Exception
            ' Wrapping keeps the original exception as InnerException, so a caller that catches
            ' ApplicationException can still reach the SqlException details.
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.GetDataTable: Error retrieving data from table ""PIC_OrderDetail"": " & _
                ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs the same single-ID query as GetDataTable with a sort order the caller chooses.
    ''' strOrderBy comes first in the signature, matching the other Sort overloads.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDtPIC_OrderDetail
        Try
            ' ORDER BY cannot take a SQL parameter, so the text CheckOrderBy returns is
            ' concatenated into the statement. An exception raised inside CheckOrderBy is caught
            ' below and wrapped the same way as a database failure.
            Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dtCache As New clsDtPIC_OrderDetail
                    sdaAdapter.Fill(dtCache)
                    Return dtCache
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The message uses the GetDataTable prefix, so the text alone does not show whether
            ' the sorted or the unsorted overload failed.
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.GetDataTable: Error retrieving data from table ""PIC_OrderDetail"": " & _
                ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns every row of PIC_OrderDetail without a filter, in whatever order the server
    ''' produces.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsPIC_OrderDetail
        Try
            Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' The dataset is created fresh for each call and handed to the caller, who
                    ' owns it from then on.
                    Dim dsCache As New clsDsPIC_OrderDetail
                    ' The second argument names the source table, so Fill puts the rows into the
                    ' dataset table called PIC_OrderDetail, creating a table of that name if the
                    ' dataset has none.
                    sdaAdapter.Fill(dsCache, "PIC_OrderDetail")
                    Return dsCache
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.GetDataSet: Error retrieving data from table ""PIC_OrderDetail"": " & _
                ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' An unfiltered read like GetDataSet(scConnection), with the rows ordered by strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection) As clsDsPIC_OrderDetail
        Try
            Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail] ORDER BY " & CheckOrderBy(strOrderBy)
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsCache As New clsDsPIC_OrderDetail
                    sdaAdapter.Fill(dsCache, "PIC_OrderDetail")
                    Return dsCache
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.GetDataSet: Error retrieving data from table ""PIC_OrderDetail"": " & _
                ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds an equality filter from the parameters themselves: each parameter's name, without its
    ''' '@', is used as the column name. With no parameters there is no WHERE clause, and the whole
    ''' table comes back as in the one-argument overload.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPIC_OrderDetail
        Try
            Dim listWhere As New List(Of String)
            Dim spParam As SqlClient.SqlParameter
            Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
            ' If Nothing is passed in place of the whole array, iterating it throws, and the catch
            ' below wraps that error.
            For Each spParam In aspParams
                ' The check runs before any SQL is sent, so one badly named parameter stops the
                ' whole call. The ApplicationException thrown here is itself caught below and
                ' wrapped in a second ApplicationException.
                If Not spParam.ParameterName.StartsWith("@"c) Then Throw _
                    New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim strips '@' from both ends of the name. For example, "@OrderID" becomes the
                ' condition "[OrderID] = @OrderID", so a parameter name must match a column name
                ' exactly apart from the prefix.
                listWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If listWhere.Count > 0 Then
                ' Conditions are joined with AND in argument order. For parameters "@OrderID" and
                ' "@Status", the statement gains " WHERE [OrderID] = @OrderID AND [Status] =
                ' @Status".
                strSQL &= " WHERE " & Join(listWhere.ToArray, " AND ")
            End If
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' The caller's own SqlParameter objects join this command's collection. A
                ' SqlParameter can belong to only one collection, so passing the same instances to
                ' a later call raises an error; callers need new parameter objects for each call.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsCache As New clsDsPIC_OrderDetail
                    sdaAdapter.Fill(dsCache, "PIC_OrderDetail")
                    Return dsCache
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.GetDataSet: Error retrieving data from table ""PIC_OrderDetail"": " & _
                ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the equality filter of GetDataSet(scConnection, aspParams) with an ORDER BY.
    ''' strOrderBy has to come before the ParamArray, because a ParamArray must be the last
    ''' parameter.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPIC_OrderDetail
        Try
            Dim listWhere As New List(Of String)
            Dim spParam As SqlClient.SqlParameter
            Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then Throw _
                    New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                listWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If listWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(listWhere.ToArray, " AND ")
            End If
            ' Appended after the WHERE clause because SQL requires ORDER BY to follow it. With no
            ' parameters, the result is the whole table, sorted.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' The same parameter objects supply both the column names used above and the
                ' values bound here, so their names and values must stay unchanged between the
                ' loop and this line.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsCache As New clsDsPIC_OrderDetail
                    sdaAdapter.Fill(dsCache, "PIC_OrderDetail")
                    Return dsCache
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.GetDataSet: Error retrieving data from table ""PIC_OrderDetail"": " & _
                ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Works like GetDataSet(scConnection, aspParams), except that each parameter whose Value is a
    ''' String is tested with LIKE instead of =. The caller puts any wildcards into the value
    ''' itself.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPIC_OrderDetail
        Try
            Dim listWhere As New List(Of String)
            Dim spParam As SqlClient.SqlParameter
            Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then Throw _
                    New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The test looks at the runtime type of Value, not at the parameter's SqlDbType.
                ' For example, a value of "AB%" for "@SerialNumber1" gives "[SerialNumber1] LIKE
                ' @SerialNumber1", matching serials that begin with AB. The value is used as the
                ' pattern unchanged; no % is added.
                If TypeOf spParam.Value Is String Then
                    listWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values, such as an Integer or a Date, keep exact equality. A
                    ' DBNull value also lands here and yields "= @Name", which matches no row
                    ' under the default ANSI_NULLS setting.
                    listWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If listWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(listWhere.ToArray, " AND ")
            End If
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsCache As New clsDsPIC_OrderDetail
                    sdaAdapter.Fill(dsCache, "PIC_OrderDetail")
                    Return dsCache
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.GetDataSet: Error retrieving data from table ""PIC_OrderDetail"": " & _
                ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Uses the same mixed LIKE and = filter as GetDataSetLike, then appends an ORDER BY after it.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPIC_OrderDetail
        Try
            Dim listWhere As New List(Of String)
            Dim spParam As SqlClient.SqlParameter
            Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then Throw _
                    New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    listWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    listWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If listWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(listWhere.ToArray, " AND ")
            End If
            ' The sort is added only after every filter condition has been placed, because ORDER
            ' BY must close the statement.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsCache As New clsDsPIC_OrderDetail
                    sdaAdapter.Fill(dsCache, "PIC_OrderDetail")
                    Return dsCache
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.GetDataSet: Error retrieving data from table ""PIC_OrderDetail"": " & _
                ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Reads a single ID into the dataset type. The PIC_OrderDetail table comes back empty when no
    ''' row has that ID.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intID As Integer) As clsDsPIC_OrderDetail
        Try
            Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail] WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsCache As New clsDsPIC_OrderDetail
                    sdaAdapter.Fill(dsCache, "PIC_OrderDetail")
                    Return dsCache
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.GetDataSet: Error retrieving data from table ""PIC_OrderDetail"": " & _
                ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Applies the caller's ORDER BY to the rows matching intID. This is the dataset counterpart of
    ''' GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intID As Integer) As clsDsPIC_OrderDetail
        Try
            Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsCache As New clsDsPIC_OrderDetail
                    sdaAdapter.Fill(dsCache, "PIC_OrderDetail")
                    Return dsCache
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.GetDataSet: Error retrieving data from table ""PIC_OrderDetail"": " & _
                ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs the same statement and fills the same dataset type as GetDataSet(scConnection, intID);
    ''' only the error-message prefix differs. The result can hold no rows, so callers check the row
    ''' count before reading a record.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intID As Integer) As clsDsPIC_OrderDetail
        Try
            Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail] WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsCache As New clsDsPIC_OrderDetail
                    sdaAdapter.Fill(dsCache, "PIC_OrderDetail")
                    Return dsCache
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.GetRecord: Error retrieving data from table ""PIC_OrderDetail"": " & _
                ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the filter the same way as GetDataSet(scConnection, aspParams). Nothing limits the
    ''' result to one row, so when several rows match they all come back.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPIC_OrderDetail
        Try
            Dim listWhere As New List(Of String)
            Dim spParam As SqlClient.SqlParameter
            Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then Throw _
                    New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                listWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If listWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(listWhere.ToArray, " AND ")
            End If
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsCache As New clsDsPIC_OrderDetail
                    sdaAdapter.Fill(dsCache, "PIC_OrderDetail")
                    Return dsCache
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.GetRecord: Error retrieving data from table ""PIC_OrderDetail"": " & _
                ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Applies GetDataSetLike's LIKE and = filter, with failures reported under the GetRecord
    ''' prefix. A string pattern containing wildcards can match several rows, and all of them are
    ''' returned.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPIC_OrderDetail
        Try
            Dim listWhere As New List(Of String)
            Dim spParam As SqlClient.SqlParameter
            Dim strSQL As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then Throw _
                    New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' String values become LIKE patterns here too, so "%" or "_" in a value acts as a
                ' wildcard rather than as a literal character.
                If TypeOf spParam.Value Is String Then
                    listWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    listWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If listWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(listWhere.ToArray, " AND ")
            End If
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsCache As New clsDsPIC_OrderDetail
                    sdaAdapter.Fill(dsCache, "PIC_OrderDetail")
                    Return dsCache
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Failures from this method carry the GetRecord prefix, the same text as the two
            ' GetRecord overloads.
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.GetRecord: Error retrieving data from table ""PIC_OrderDetail"": " & _
                ex.Message, ex)
        End Try
    End Function

#End Region

#If False Then
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        If strOrderBy Is Nothing OrElse _
            Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
            Throw New ArgumentException("Invalid ORDER BY clause.")
        End If
        Return strOrderBy
    End Function
#End If

End Class
