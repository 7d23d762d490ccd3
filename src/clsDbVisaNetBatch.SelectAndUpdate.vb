' Reads and writes rows of the VisaNetBatch table through ADO.NET SqlClient. The Update overloads
' run on a connection that the caller supplies and has already opened, optionally inside the
' caller's transaction. They either set every data column of one row by ID, or build a SET list
' from whatever named parameters are passed. The select functions instead open and close their own
' connection from modDeclarations.Settings.RmsConnectionString, fill a clsDtVisaNetBatch and
' return either its first row or the whole table. Every method gives its command a 15-second
' timeout and lets ThreadAbortException pass unchanged. Any other failure is wrapped in an
' ApplicationException that prefixes the original message and keeps the original as
' InnerException.
Partial Friend NotInheritable Class clsDbVisaNetBatch
#Region " Update Methods "

    ''' <summary>
    ''' Writes all fourteen data columns of the VisaNetBatch row whose ID is intID and leaves
    ''' DBTimeStamp untouched. The connection comes from the caller and must already be open;
    ''' this method neither opens nor closes it. Nothing, or a Nullable without a value, is
    ''' written as NULL.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer, _
     ByVal intStoreID As Integer, _
     ByVal intRequestTerminalNumber As Nullable(Of Integer), _
     ByVal dtRequestTransmissionDate As Nullable(Of DateTime), _
     ByVal intRequestBatchNumber As Nullable(Of Integer), _
     ByVal strResponseRecordFormat As String, _
     ByVal strResponseApplicationType As String, _
     ByVal strResponseX25RoutingID As String, _
     ByVal strResponseRecordType As String, _
     ByVal strResponseBatchRecordCount As String, _
     ByVal decResponseBatchNetDeposit As Nullable(Of Decimal), _
     ByVal strResponseBatchResponseCode As String, _
     ByVal strResponseBatchNumber As String, _
     ByVal strResponseBatchResponseText As String)
        ' SqlCommand does not open the connection itself, so a closed scConnection makes
        ' ExecuteNonQuery throw InvalidOperationException, which is then wrapped by the generic
        ' Catch below.
        Try
            ' The SET list also assigns [ID] = @ID; because the WHERE clause matches the same
            ' value, the ID of the row found keeps its value.
            Dim strSQL As String = "UPDATE [VisaNetBatch] " & _
             "SET [ID] = @ID, [StoreID] = @StoreID, [RequestTerminalNumber] = @RequestTerminalNumber, [RequestTransmissionDate] = @RequestTransmissionDate, [RequestBatchNumber] = @RequestBatchNumber, [ResponseRecordFormat] = @ResponseRecordFormat, [ResponseApplicationType] = @ResponseApplicationType, " & _
             "[ResponseX25RoutingID] = @ResponseX25RoutingID, [ResponseRecordType] = @ResponseRecordType, [ResponseBatchRecordCount] = @ResponseBatchRecordCount, [ResponseBatchNetDeposit] = @ResponseBatchNetDeposit, [ResponseBatchResponseCode] = @ResponseBatchResponseCode, " & _
             "[ResponseBatchNumber] = @ResponseBatchNumber, [ResponseBatchResponseText] = @ResponseBatchResponseText WHERE [ID] = @ID"
            Using scUpdate As New SqlClient.SqlCommand(strSQL, scConnection)
                ' CommandTimeout is in seconds; 15 replaces the SqlCommand default of 30.
                scUpdate.CommandTimeout = 15
                scUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scUpdate.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                ' A parameter whose Value is Nothing is treated as not supplied and the statement
                ' fails, so every missing value is set to DBNull.Value to be written as NULL; each
                ' nullable argument below follows this pattern.
                If Not intRequestTerminalNumber.HasValue Then
                    scUpdate.Parameters.Add("@RequestTerminalNumber", SqlDbType.Int).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@RequestTerminalNumber", SqlDbType.Int).Value = intRequestTerminalNumber
                End If
                ' SqlDbType.DateTime has a range that does not reach DateTime.MinValue, so such a
                ' value fails here, while an empty Nullable is written as NULL.
                If Not dtRequestTransmissionDate.HasValue Then
                    scUpdate.Parameters.Add("@RequestTransmissionDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@RequestTransmissionDate", SqlDbType.DateTime).Value = dtRequestTransmissionDate
                End If
                If Not intRequestBatchNumber.HasValue Then
                    scUpdate.Parameters.Add("@RequestBatchNumber", SqlDbType.Int).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@RequestBatchNumber", SqlDbType.Int).Value = intRequestBatchNumber
                End If
                ' String columns are sent as NChar; an empty string is not Nothing and is written
                ' as an empty value rather than NULL.
                If strResponseRecordFormat Is Nothing Then
                    scUpdate.Parameters.Add("@ResponseRecordFormat", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@ResponseRecordFormat", SqlDbType.NChar).Value = strResponseRecordFormat
                End If
                If strResponseApplicationType Is Nothing Then
                    scUpdate.Parameters.Add("@ResponseApplicationType", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@ResponseApplicationType", SqlDbType.NChar).Value = strResponseApplicationType
                End If
                If strResponseX25RoutingID Is Nothing Then
                    scUpdate.Parameters.Add("@ResponseX25RoutingID", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@ResponseX25RoutingID", SqlDbType.NChar).Value = strResponseX25RoutingID
                End If
                If strResponseRecordType Is Nothing Then
                    scUpdate.Parameters.Add("@ResponseRecordType", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@ResponseRecordType", SqlDbType.NChar).Value = strResponseRecordType
                End If
                If strResponseBatchRecordCount Is Nothing Then
                    scUpdate.Parameters.Add("@ResponseBatchRecordCount", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@ResponseBatchRecordCount", SqlDbType.NChar).Value = strResponseBatchRecordCount
                End If
                If Not decResponseBatchNetDeposit.HasValue Then
                    scUpdate.Parameters.Add("@ResponseBatchNetDeposit", SqlDbType.Money).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@ResponseBatchNetDeposit", SqlDbType.Money).Value = decResponseBatchNetDeposit
                End If
                If strResponseBatchResponseCode Is Nothing Then
                    scUpdate.Parameters.Add("@ResponseBatchResponseCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@ResponseBatchResponseCode", SqlDbType.NChar).Value = strResponseBatchResponseCode
                End If
                If strResponseBatchNumber Is Nothing Then
                    scUpdate.Parameters.Add("@ResponseBatchNumber", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@ResponseBatchNumber", SqlDbType.NChar).Value = strResponseBatchNumber
                End If
                If strResponseBatchResponseText Is Nothing Then
                    scUpdate.Parameters.Add("@ResponseBatchResponseText", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@ResponseBatchResponseText", SqlDbType.NChar).Value = strResponseBatchResponseText
                End If
                ' The affected-row count from ExecuteNonQuery is discarded, so an intID that
                ' matches no row completes without any error.
                scUpdate.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not disguised as an
            ' ApplicationException by the generic Catch below.
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException, so its stack trace and any
            ' SqlException details remain available to the caller.
            Throw New ApplicationException("clsDbVisaNetBatch.Update: Error updating record in table ""VisaNetBatch"": " & ex.Message, ex)
        End Try
    End Sub

    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Dim alSetFields As New List(Of String)
        Try
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' This ApplicationException is raised inside the Try, so the caller receives it
                ' wrapped a second time with the Update prefix.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The column name is the parameter name with its leading @ characters removed, so
                ' parameter names must match real column names, or SQL Server reports an invalid
                ' column.
                alSetFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            ' The WHERE clause is added only when the exact text "[ID] = @ID" is in the list, so a
            ' name cased as @id does not count. Without it the UPDATE applies to every row of the
            ' table. With no parameters at all the text ends in "SET " and the server rejects it.
            Dim strSQL As String = "UPDATE [VisaNetBatch] " & _
             "SET " & String.Join(", ", alSetFields.ToArray) & If(alSetFields.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")
            Using scUpdate As New SqlClient.SqlCommand(strSQL, scConnection)
                scUpdate.CommandTimeout = 15
                ' AddRange attaches the caller's SqlParameter objects themselves, and a
                ' SqlParameter can belong to only one parameter collection, so each call needs its
                ' own parameter objects.
                scUpdate.Parameters.AddRange(aspParams)
                scUpdate.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVisaNetBatch.Update: Error updating record in table ""VisaNetBatch"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same fourteen-column update as the first overload, but the command runs inside
    ''' stTransaction, which must belong to scConnection; commit and rollback remain with the
    ''' caller.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intID As Integer, _
     ByVal intStoreID As Integer, _
     ByVal intRequestTerminalNumber As Nullable(Of Integer), _
     ByVal dtRequestTransmissionDate As Nullable(Of DateTime), _
     ByVal intRequestBatchNumber As Nullable(Of Integer), _
     ByVal strResponseRecordFormat As String, _
     ByVal strResponseApplicationType As String, _
     ByVal strResponseX25RoutingID As String, _
     ByVal strResponseRecordType As String, _
     ByVal strResponseBatchRecordCount As String, _
     ByVal decResponseBatchNetDeposit As Nullable(Of Decimal), _
     ByVal strResponseBatchResponseCode As String, _
     ByVal strResponseBatchNumber As String, _
     ByVal strResponseBatchResponseText As String)
        Try
            Dim strSQL As String = "UPDATE [VisaNetBatch] " & _
             "SET [ID] = @ID, [StoreID] = @StoreID, [RequestTerminalNumber] = @RequestTerminalNumber, [RequestTransmissionDate] = @RequestTransmissionDate, [RequestBatchNumber] = @RequestBatchNumber, [ResponseRecordFormat] = @ResponseRecordFormat, [ResponseApplicationType] = @ResponseApplicationType, " & _
             "[ResponseX25RoutingID] = @ResponseX25RoutingID, [ResponseRecordType] = @ResponseRecordType, [ResponseBatchRecordCount] = @ResponseBatchRecordCount, [ResponseBatchNetDeposit] = @ResponseBatchNetDeposit, [ResponseBatchResponseCode] = @ResponseBatchResponseCode, " & _
             "[ResponseBatchNumber] = @ResponseBatchNumber, [ResponseBatchResponseText] = @ResponseBatchResponseText WHERE [ID] = @ID"
            ' SqlClient rejects a command on a connection with a pending local transaction unless
            ' that transaction is assigned, so code working inside a transaction needs these
            ' overloads.
            Using scUpdate As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scUpdate.CommandTimeout = 15
                scUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scUpdate.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                If Not intRequestTerminalNumber.HasValue Then
                    scUpdate.Parameters.Add("@RequestTerminalNumber", SqlDbType.Int).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@RequestTerminalNumber", SqlDbType.Int).Value = intRequestTerminalNumber
                End If
                If Not dtRequestTransmissionDate.HasValue Then
                    scUpdate.Parameters.Add("@RequestTransmissionDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@RequestTransmissionDate", SqlDbType.DateTime).Value = dtRequestTransmissionDate
                End If
                If Not intRequestBatchNumber.HasValue Then
                    scUpdate.Parameters.Add("@RequestBatchNumber", SqlDbType.Int).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@RequestBatchNumber", SqlDbType.Int).Value = intRequestBatchNumber
                End If
                If strResponseRecordFormat Is Nothing Then
                    scUpdate.Parameters.Add("@ResponseRecordFormat", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@ResponseRecordFormat", SqlDbType.NChar).Value = strResponseRecordFormat
                End If
                If strResponseApplicationType Is Nothing Then
                    scUpdate.Parameters.Add("@ResponseApplicationType", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@ResponseApplicationType", SqlDbType.NChar).Value = strResponseApplicationType
                End If
                If strResponseX25RoutingID Is Nothing Then
                    scUpdate.Parameters.Add("@ResponseX25RoutingID", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@ResponseX25RoutingID", SqlDbType.NChar).Value = strResponseX25RoutingID
                End If
                If strResponseRecordType Is Nothing Then
                    scUpdate.Parameters.Add("@ResponseRecordType", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@ResponseRecordType", SqlDbType.NChar).Value = strResponseRecordType
                End If
                If strResponseBatchRecordCount Is Nothing Then
                    scUpdate.Parameters.Add("@ResponseBatchRecordCount", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@ResponseBatchRecordCount", SqlDbType.NChar).Value = strResponseBatchRecordCount
                End If
                If Not decResponseBatchNetDeposit.HasValue Then
                    scUpdate.Parameters.Add("@ResponseBatchNetDeposit", SqlDbType.Money).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@ResponseBatchNetDeposit", SqlDbType.Money).Value = decResponseBatchNetDeposit
                End If
                If strResponseBatchResponseCode Is Nothing Then
                    scUpdate.Parameters.Add("@ResponseBatchResponseCode", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@ResponseBatchResponseCode", SqlDbType.NChar).Value = strResponseBatchResponseCode
                End If
                If strResponseBatchNumber Is Nothing Then
                    scUpdate.Parameters.Add("@ResponseBatchNumber", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@ResponseBatchNumber", SqlDbType.NChar).Value = strResponseBatchNumber
                End If
                If strResponseBatchResponseText Is Nothing Then
                    scUpdate.Parameters.Add("@ResponseBatchResponseText", SqlDbType.NChar).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@ResponseBatchResponseText", SqlDbType.NChar).Value = strResponseBatchResponseText
                End If
                scUpdate.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVisaNetBatch.Update: Error updating record in table ""VisaNetBatch"": " & ex.Message, ex)
        End Try
    End Sub

    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Dim alSetFields As New List(Of String)
        Try
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                alSetFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strSQL As String = "UPDATE [VisaNetBatch] " & _
             "SET " & String.Join(", ", alSetFields.ToArray) & If(alSetFields.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")
            Using scUpdate As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scUpdate.CommandTimeout = 15
                ' These are the same parameter objects whose names produced the SET list, so every
                ' placeholder in the text has a matching parameter.
                scUpdate.Parameters.AddRange(aspParams)
                scUpdate.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVisaNetBatch.Update: Error updating record in table ""VisaNetBatch"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region " Select Methods "

    ''' <summary>
    ''' Returns the first row of an unfiltered SELECT with no ORDER BY, so which row comes back
    ''' depends on the server's scan order; Nothing is returned when the table is empty.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrVisaNetBatch
        Dim drReturn As clsDrVisaNetBatch = Nothing
        Try
            Dim strSQL As String = "SELECT " & _
             "[ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], " & _
             "[ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText], " & _
             "[DBTimeStamp] " & _
             "FROM [VisaNetBatch]"
            ' Unlike Update, the select methods open their own connection from the configured
            ' connection string, so they are not tied to any SqlTransaction passed to Update.
            Using scSelect As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scSelect.Open()
                Using cmSelect As New SqlClient.SqlCommand(strSQL, scSelect)
                    cmSelect.CommandTimeout = 15
                    Using daDA As New SqlClient.SqlDataAdapter(cmSelect)
                        Using dt As New clsDtVisaNetBatch
                            ' Fill reads every row of the table into memory even though only the
                            ' first one is kept.
                            daDA.Fill(dt)
                            If dt.Rows.Count > 0 Then drReturn = dt.Rows(0)
                        End Using
                    End Using
                End Using
                ' Close is explicit, though disposing the connection at End Using would also close
                ' it and return it to the pool.
                scSelect.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVisaNetBatch.GetDataRow: Error retrieving data from table ""VisaNetBatch"": " & ex.Message, ex)
        End Try
        Return drReturn
    End Function

    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrVisaNetBatch
        Dim drReturn As clsDrVisaNetBatch = Nothing
        Try
            Dim alWhereFields As New List(Of String)
            Dim strSQL As String = "SELECT " & _
             "[ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], " & _
             "[ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText], " & _
             "[DBTimeStamp] " & _
             "FROM [VisaNetBatch]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim strips @ from both ends of the name, whereas Update uses TrimStart. A
                ' parameter whose Value is DBNull matches no row under the default ANSI_NULLS
                ' setting, because = NULL is never true.
                alWhereFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Join here is the Visual Basic Strings.Join function, which gives the same result as
            ' String.Join for this array.
            If alWhereFields.Count > 0 Then strSQL &= " WHERE " & Join(alWhereFields.ToArray, " AND ")
            Using scSelect As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scSelect.Open()
                Using cmSelect As New SqlClient.SqlCommand(strSQL, scSelect)
                    cmSelect.CommandTimeout = 15
                    cmSelect.Parameters.AddRange(aspParams)
                    Using daDA As New SqlClient.SqlDataAdapter(cmSelect)
                        Using dt As New clsDbVisaNetBatch.clsDtVisaNetBatch
                            daDA.Fill(dt)
                            If dt.Rows.Count > 0 Then drReturn = dt.Rows(0)
                        End Using
                    End Using
                End Using
                scSelect.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVisaNetBatch.GetDataRow: Error retrieving data from table ""VisaNetBatch"": " & ex.Message, ex)
        End Try
        Return drReturn
    End Function
    ''' <summary>
    ''' Returns single data row using "like" comparisons for string parameters
    ''' </summary>
    ''' <param name="aspParams">The parameters for the select clause of the query</param>
    ''' <returns>Populated data row or "Nothing" if no rows were returned</returns>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrVisaNetBatch
        ' When several rows satisfy all conditions, only the first is returned, and which one that
        ' is stays unspecified because there is no ORDER BY.
        Dim drReturn As clsDrVisaNetBatch = Nothing
        Try
            Dim alWhereFields As New List(Of String)
            Dim strSQL As String = "SELECT " & _
             "[ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], " & _
             "[ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText], " & _
             "[DBTimeStamp] " & _
             "FROM [VisaNetBatch]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only a parameter whose Value is a String gets LIKE, so the caller supplies the
                ' wildcards. Example: Value "05%" on @ResponseBatchResponseCode gives
                ' [ResponseBatchResponseCode] LIKE @ResponseBatchResponseCode and matches any code
                ' starting with 05. A string without %, _ or [ acts as a plain comparison, while
                ' DBNull and numbers fall through to = below.
                If TypeOf spParam.Value Is String Then
                    alWhereFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    alWhereFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If alWhereFields.Count > 0 Then strSQL &= " WHERE " & Join(alWhereFields.ToArray, " AND ")
            Using scSelect As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scSelect.Open()
                Using cmSelect As New SqlClient.SqlCommand(strSQL, scSelect)
                    cmSelect.CommandTimeout = 15
                    cmSelect.Parameters.AddRange(aspParams)
                    Using daDA As New SqlClient.SqlDataAdapter(cmSelect)
                        Using dt As New clsDbVisaNetBatch.clsDtVisaNetBatch
                            daDA.Fill(dt)
                            If dt.Rows.Count > 0 Then drReturn = dt.Rows(0)
                        End Using
                    End Using
                End Using
                scSelect.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVisaNetBatch.GetDataRow: Error retrieving data from table ""VisaNetBatch"": " & ex.Message, ex)
        End Try
        Return drReturn
    End Function

    ''' <summary>
    ''' Returns every row in a new clsDtVisaNetBatch that is not disposed here, so the caller owns
    ''' it; an empty table yields a table with zero rows, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtVisaNetBatch
        Dim dtReturn As clsDtVisaNetBatch
        Try
            Dim strSQL As String = "SELECT " & _
             "[ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], " & _
             "[ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText], " & _
             "[DBTimeStamp] " & _
             "FROM [VisaNetBatch]"
            Using scSelect As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scSelect.Open()
                Using cmSelect As New SqlClient.SqlCommand(strSQL, scSelect)
                    cmSelect.CommandTimeout = 15
                    Using daDA As New SqlClient.SqlDataAdapter(cmSelect)
                        ' The table is created only once the connection is open and the adapter
                        ' exists; on any failure nothing is returned and the exception is wrapped
                        ' below.
                        dtReturn = New clsDtVisaNetBatch
                        daDA.Fill(dtReturn)
                    End Using
                End Using
                scSelect.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVisaNetBatch.GetDataTable: Error retrieving data from table ""VisaNetBatch"": " & ex.Message, ex)
        End Try
        Return dtReturn
    End Function

#End Region

End Class
