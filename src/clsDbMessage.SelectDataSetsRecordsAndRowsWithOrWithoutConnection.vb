' Loads rows of the Message table into a new clsDsMessage dataset: the whole table, the rows with
' one ID, or the rows matching caller-supplied SqlParameters joined with AND. Each method except
' GetDataRow opens its own connection from Settings.RmsConnectionString and runs one SELECT of the
' same ten columns with a 15-second timeout. It fills the dataset's "Message" table, and the Using
' blocks dispose the connection, command and adapter on every exit. Sort variants append the
' caller's text after ORDER BY, and Like variants use LIKE for string-valued parameters.
' GetDataRow works on a connection the caller supplies and returns only the first row, or Nothing.
Partial Friend NotInheritable Class clsDbMessage
#Region "Public Methods"
    ''' <summary>
    ''' Returns every row of Message; if the table is empty, the dataset still comes back with its
    ''' Message table holding no rows rather than Nothing.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsMessage
        ' Every query in this class selects these ten columns in this order, so all methods fill
        ' the same schema, and a column change has to be repeated in each query.
        Const strSQL As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text]," & _
            " [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

        Try
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' This limit applies only to running the SELECT; opening the connection is
                    ' governed by the connection string's own timeout.
                    scCommand.CommandTimeout = 15

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetDataSet = New clsDsMessage
                        ' The return variable is created just before Fill, which loads the rows
                        ' into the dataset table named "Message"; on failure the exception leaves
                        ' the function, so a half-filled dataset is never returned.
                        sdaAdapter.Fill(GetDataSet, "Message")
                    End Using
                End Using
                ' Dispose at the end of the Using would also close the connection, and it does so
                ' on the error path where this Close is skipped.
                scConnection.Close()
            End Using
        Catch excError As Threading.ThreadAbortException
            ' A thread abort is passed on unchanged instead of being wrapped. The runtime raises
            ' it again at the end of any catch block anyway, and catching it first keeps it out of
            ' the general handler.
            Throw
        Catch excError As Exception
            ' Any other failure, such as a bad connection string, a SQL error or a timeout,
            ' becomes an ApplicationException naming the method and table, with the original kept
            ' as InnerException.
            Throw New ApplicationException("clsDbMessage.GetDataSet: Error retrieving data from table ""Message"": " & _
                excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Same query as GetDataSet() plus an ORDER BY. strOrderBy is inserted as T-SQL text, so
    ''' "[DateSent] DESC" yields "... FROM [Message] ORDER BY [DateSent] DESC", and an empty string
    ''' yields invalid SQL that surfaces as the wrapped error.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsMessage
        ' Dim rather than Const because the text depends on the argument at run time.
        Dim strSQL As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text]," & _
            " [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]" & _
            " ORDER BY " & strOrderBy

        Try
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetDataSetSort = New clsDsMessage
                        sdaAdapter.Fill(GetDataSetSort, "Message")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch excError As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbMessage.GetDataSet: Error retrieving data from table ""Message"": " & _
                excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Builds an equality filter from the parameters. Each parameter's name, minus its '@', is
    ''' taken as a column of Message and compared with the parameter itself.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsMessage
        Dim lstWhere As New Generic.List(Of String)
        Dim strSQL As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text]," & _
            " [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

        Try
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The name must start with '@' because it both marks the placeholder in the SQL
                ' and, once stripped, gives the column. A bad name stops the call before any
                ' connection opens, and the catch below rewraps the error.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Example: a parameter named "@ToCashierID" with value 5 adds "[ToCashierID] =
                ' @ToCashierID". Trim strips '@' from both ends of the name, and a name that isn't
                ' a Message column fails at execution.
                lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters, no WHERE is added and the whole table comes back. With
            ' "@ToCashierID" and "@Deleted" the clause is "WHERE [ToCashierID] = @ToCashierID AND
            ' [Deleted] = @Deleted".
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' Attaches the caller's own parameter objects, which supply values for the
                    ' placeholders written into the WHERE clause above.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetDataSet = New clsDsMessage
                        sdaAdapter.Fill(GetDataSet, "Message")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch excError As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbMessage.GetDataSet: Error retrieving data from table ""Message"": " & _
                excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Parameter filter plus a caller-supplied ordering. WHERE is built first and ORDER BY appended
    ''' after it, as T-SQL requires.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
            ByVal strOrderBy As String, _
            ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsMessage

        Dim lstWhere As New Generic.List(Of String)
        Dim strSQL As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text]," & _
            " [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

        Try
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' Appended even when no parameters were given, giving a sorted read of the whole
            ' table.
            strSQL &= " ORDER BY " & strOrderBy

            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetDataSetSort = New clsDsMessage
                        sdaAdapter.Fill(GetDataSetSort, "Message")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch excError As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbMessage.GetDataSet: Error retrieving data from table ""Message"": " & _
                excError.Message, excError)
        End Try
    End Function

    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsMessage
        Dim lstWhere As New Generic.List(Of String)
        Dim strSQL As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text]," & _
            " [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

        Try
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ElseIf TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetDataSetLike = New clsDsMessage
                        sdaAdapter.Fill(GetDataSetLike, "Message")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch excError As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbMessage.GetDataSet: Error retrieving data from table ""Message"": " & _
                excError.Message, excError)
        End Try
    End Function

    Friend Shared Function GetDataSetLikeSort( _
            ByVal strOrderBy As String, _
            ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsMessage

        Dim lstWhere As New Generic.List(Of String)
        Dim strSQL As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text]," & _
            " [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

        Try
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ElseIf TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' Added after the WHERE clause, or straight after FROM when the parameter list is
            ' empty.
            strSQL &= " ORDER BY " & strOrderBy

            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetDataSetLikeSort = New clsDsMessage
                        sdaAdapter.Fill(GetDataSetLikeSort, "Message")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch excError As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbMessage.GetDataSet: Error retrieving data from table ""Message"": " & _
                excError.Message, excError)
        End Try
    End Function
#End Region

#Region "Friend Methods"
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsMessage
        Const strSQL As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text]," & _
            " [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]" & _
            " WHERE [ID] = @ID"

        Try
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int.
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetDataSet = New clsDsMessage
                        sdaAdapter.Fill(GetDataSet, "Message")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch excError As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbMessage.GetDataSet: Error retrieving data from table ""Message"": " & _
                excError.Message, excError)
        End Try
    End Function

    Friend Shared Function GetDataSetSort( _
            ByVal strOrderBy As String, _
            ByVal intID As Integer) As clsDsMessage

        Dim strSQL As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text]," & _
            " [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]" & _
            " WHERE [ID] = @ID ORDER BY " & strOrderBy

        Try
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetDataSetSort = New clsDsMessage
                        sdaAdapter.Fill(GetDataSetSort, "Message")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch excError As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbMessage.GetDataSet: Error retrieving data from table ""Message"": " & _
                excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Runs the same query and returns the same result as GetDataSet(intID); only the method name
    ''' in a wrapped error message differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsMessage
        Const strSQL As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text]," & _
            " [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]" & _
            " WHERE [ID] = @ID"

        Try
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetRecord = New clsDsMessage
                        sdaAdapter.Fill(GetRecord, "Message")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch excError As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbMessage.GetRecord: Error retrieving data from table ""Message"": " & _
                excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Same parameter-to-column equality filter as GetDataSet with parameters; an empty list
    ''' returns every row, and errors are labelled GetRecord.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsMessage
        Dim lstWhere As New Generic.List(Of String)
        Dim strSQL As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text]," & _
            " [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

        Try
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Example: "@StoreID" with value 3 adds "[StoreID] = @StoreID" to the AND-joined
                ' list.
                lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetRecord = New clsDsMessage
                        sdaAdapter.Fill(GetRecord, "Message")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch excError As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbMessage.GetRecord: Error retrieving data from table ""Message"": " & _
                excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Same LIKE-for-strings, equality-otherwise filter as GetDataSetLike, returning a full
    ''' dataset; errors are labelled GetRecord.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsMessage
        Dim lstWhere As New Generic.List(Of String)
        Dim strSQL As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text]," & _
            " [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

        Try
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ElseIf TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        GetRecordLike = New clsDsMessage
                        sdaAdapter.Fill(GetRecordLike, "Message")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch excError As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbMessage.GetRecord: Error retrieving data from table ""Message"": " & _
                excError.Message, excError)
        End Try
    End Function

    ''' <summary>
    ''' Uses a connection owned by the caller and never disposes it here. Fill opens a closed
    ''' connection for the query and closes it again, while an already open one is left open.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDrMessage
        Const strSQL As String = "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text]," & _
            " [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

        ' Set first so that, when the table is empty and no row is assigned below, the function
        ' returns Nothing.
        GetDataRow = Nothing

        Try
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dtMessage As New clsDtMessage
                        ' Fills a standalone clsDtMessage instead of a dataset; only one row of it
                        ' is handed back.
                        sdaAdapter.Fill(dtMessage)

                        ' There is no WHERE or ORDER BY, so the row taken is whichever one the
                        ' server returns first.
                        If dtMessage.Rows.Count > 0 Then
                            ' The cast relies on the rows created by clsDtMessage being
                            ' clsDrMessage instances.
                            GetDataRow = CType(dtMessage.Rows(0), clsDrMessage)
                        End If
                    End Using
                End Using
            End Using
        Catch excError As Threading.ThreadAbortException
            Throw
        Catch excError As Exception
            Throw New ApplicationException("clsDbMessage.GetDataRow: Error retrieving data from table ""Message"": " & _
                excError.Message, excError)
        End Try
    End Function
#End Region
End Class
