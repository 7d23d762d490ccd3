' Reads and writes rows of the DORREZO_Config table, where each row has an integer ID plus Value
' and Data text columns. Each write comes in three forms: one that opens its own connection from
' Settings.RmsConnectionString, one that runs on a connection the caller already holds open, and
' one that also joins the caller's transaction. The ParamArray overloads build their SET or WHERE
' clause from the names of the SqlParameter objects passed in, so a parameter name also serves as
' a column name. Reads fill a clsDtDORREZO_Config table and return either that table or its first
' row as clsDrDORREZO_Config. Any failure other than ThreadAbortException is rewrapped in an
' ApplicationException that names the method and table, with the original kept as the inner
' exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDORREZO_Config

    ''' <summary>
    ''' Inserts one row on a short-lived connection that is opened here and disposed by the Using
    ''' block, so this insert cannot share a transaction with other calls.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intID As Integer, ByVal strValue As String, ByVal strData As String)
        Try
            Dim sql As String = "INSERT INTO [DORREZO_Config] ([ID], [Value], [Data]) VALUES (@ID, @Value, @Data)"
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdToExecute As New SqlClient.SqlCommand(sql, scConnection)
                    ' Each command is limited to 15 seconds; a longer run raises a timeout, which
                    ' is wrapped like any other error.
                    cmdToExecute.CommandTimeout = 15
                    cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmdToExecute.Parameters.Add("@Value", SqlDbType.NVarChar).Value = strValue
                    ' Only strData is turned into DBNull when it is Nothing, so the Data column
                    ' can be stored as NULL; strValue is passed through as given.
                    If strData Is Nothing Then
                        cmdToExecute.Parameters.Add("@Data", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmdToExecute.Parameters.Add("@Data", SqlDbType.NVarChar).Value = strData
                    End If
                    ' The count of affected rows returned by ExecuteNonQuery is discarded, so
                    ' success means only that the server raised no error.
                    cmdToExecute.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            ' The original exception is kept as InnerException, so a caller catching
            ' ApplicationException can still inspect the underlying SqlException.
            Throw New ApplicationException("clsDbDORREZO_Config.Insert: Error inserting record to table ""DORREZO_Config"": " & Ex.Message, Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same insert, but on a connection owned by the caller: the connection must already be open,
    ''' because nothing here opens or closes it, and it stays open for later calls.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal strValue As String, ByVal strData As String)
        Try
            Dim sql As String = "INSERT INTO [DORREZO_Config] ([ID], [Value], [Data]) VALUES (@ID, @Value, @Data)"
            Using cmdToExecute As New SqlClient.SqlCommand(sql, scConnection)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdToExecute.Parameters.Add("@Value", SqlDbType.NVarChar).Value = strValue
                If strData Is Nothing Then
                    cmdToExecute.Parameters.Add("@Data", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@Data", SqlDbType.NVarChar).Value = strData
                End If
                cmdToExecute.ExecuteNonQuery()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Config.Insert: Error inserting record to table ""DORREZO_Config"": " & Ex.Message, Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same insert, enlisted in the caller's transaction; stTransaction must belong to
    ''' scConnection, and the row becomes permanent only when the caller commits.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ByVal strValue As String, ByVal strData As String)
        Try
            Dim sql As String = "INSERT INTO [DORREZO_Config] ([ID], [Value], [Data]) VALUES (@ID, @Value, @Data)"
            ' The three-argument constructor attaches the command to the transaction, which
            ' SqlClient requires while the connection has a pending local transaction.
            Using cmdToExecute As New SqlClient.SqlCommand(sql, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdToExecute.Parameters.Add("@Value", SqlDbType.NVarChar).Value = strValue
                If strData Is Nothing Then
                    cmdToExecute.Parameters.Add("@Data", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@Data", SqlDbType.NVarChar).Value = strData
                End If
                cmdToExecute.ExecuteNonQuery()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Config.Insert: Error inserting record to table ""DORREZO_Config"": " & Ex.Message, Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites both Value and Data of the row with the given ID, on a connection opened here. If
    ''' no row has that ID, the statement affects zero rows and returns without error.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal strValue As String, ByVal strData As String)
        Try
            Dim sql As String = "UPDATE [DORREZO_Config] SET [Value] = @Value, [Data] = @Data WHERE [ID] = @ID"
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdToExecute As New SqlClient.SqlCommand(sql, scConnection)
                    cmdToExecute.CommandTimeout = 15
                    cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmdToExecute.Parameters.Add("@Value", SqlDbType.NVarChar).Value = strValue
                    If strData Is Nothing Then
                        cmdToExecute.Parameters.Add("@Data", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        cmdToExecute.Parameters.Add("@Data", SqlDbType.NVarChar).Value = strData
                    End If
                    cmdToExecute.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Config.Update: Error updating record in table ""DORREZO_Config"": " & Ex.Message, Ex)
        End Try
    End Sub

    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams As SqlParameter())
        Dim lst As New List(Of String)
        Try
            For Each parameter As SqlParameter In aspParams
                ' The '@' is required because the column name is derived by stripping it. This
                ' check sits inside the Try, so its exception reaches the caller wrapped once more
                ' by the Catch below.
                If Not parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
                End If
                ' The column name comes from the parameter name with its leading '@' removed, so
                ' "@Data" becomes "[Data] = @Data". The name goes into the statement text, so it
                ' must match a column of DORREZO_Config exactly.
                lst.Add("[" & parameter.ParameterName.TrimStart("@"c) & "] = " & parameter.ParameterName)
            Next
            ' The assignments are joined with commas; the ID condition uses the @ID parameter
            ' added to the command below, not one taken from aspParams.
            Dim sql As String = "UPDATE [DORREZO_Config] SET " & String.Join(", ", lst.ToArray()) & " WHERE [ID] = @ID"
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdToExecute As New SqlClient.SqlCommand(sql, scConnection)
                    cmdToExecute.CommandTimeout = 15
                    cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's parameter objects are attached directly, so their types, sizes
                    ' and values are used as they are; no Nothing-to-DBNull mapping happens here,
                    ' unlike the fixed-column overloads.
                    cmdToExecute.Parameters.AddRange(aspParams)
                    cmdToExecute.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Config.Update: Error updating record in table ""DORREZO_Config"": " & Ex.Message, Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fixed-column update on a caller-owned connection, which must already be open and is left
    ''' open afterwards.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal strValue As String, ByVal strData As String)
        Try
            Dim sql As String = "UPDATE [DORREZO_Config] SET [Value] = @Value, [Data] = @Data WHERE [ID] = @ID"
            Using cmdToExecute As New SqlClient.SqlCommand(sql, scConnection)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdToExecute.Parameters.Add("@Value", SqlDbType.NVarChar).Value = strValue
                If strData Is Nothing Then
                    cmdToExecute.Parameters.Add("@Data", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@Data", SqlDbType.NVarChar).Value = strData
                End If
                cmdToExecute.ExecuteNonQuery()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Config.Update: Error updating record in table ""DORREZO_Config"": " & Ex.Message, Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Column-list update on a caller-owned open connection; the SET clause is built from parameter
    ''' names exactly as in the connection-opening overload above.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams As SqlParameter())
        Dim lst As New List(Of String)
        Try
            For Each parameter As SqlParameter In aspParams
                If Not parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
                End If
                lst.Add("[" & parameter.ParameterName.TrimStart("@"c) & "] = " & parameter.ParameterName)
            Next
            Dim sql As String = "UPDATE [DORREZO_Config] SET " & String.Join(", ", lst.ToArray()) & " WHERE [ID] = @ID"
            Using cmdToExecute As New SqlClient.SqlCommand(sql, scConnection)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdToExecute.Parameters.AddRange(aspParams)
                cmdToExecute.ExecuteNonQuery()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Config.Update: Error updating record in table ""DORREZO_Config"": " & Ex.Message, Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fixed-column update inside the caller's transaction on scConnection; the change is undone if
    ''' the caller rolls that transaction back.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ByVal strValue As String, ByVal strData As String)
        Try
            Dim sql As String = "UPDATE [DORREZO_Config] SET [Value] = @Value, [Data] = @Data WHERE [ID] = @ID"
            Using cmdToExecute As New SqlClient.SqlCommand(sql, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdToExecute.Parameters.Add("@Value", SqlDbType.NVarChar).Value = strValue
                If strData Is Nothing Then
                    cmdToExecute.Parameters.Add("@Data", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    cmdToExecute.Parameters.Add("@Data", SqlDbType.NVarChar).Value = strData
                End If
                cmdToExecute.ExecuteNonQuery()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Config.Update: Error updating record in table ""DORREZO_Config"": " & Ex.Message, Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Column-list update inside the caller's transaction; the same name-to-column mapping and
    ''' empty-list behaviour apply as in the other ParamArray overloads.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams As SqlParameter())
        Dim lst As New List(Of String)
        Try
            For Each parameter As SqlParameter In aspParams
                If Not parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
                End If
                lst.Add("[" & parameter.ParameterName.TrimStart("@"c) & "] = " & parameter.ParameterName)
            Next
            Dim sql As String = "UPDATE [DORREZO_Config] SET " & String.Join(", ", lst.ToArray()) & " WHERE [ID] = @ID"
            Using cmdToExecute As New SqlClient.SqlCommand(sql, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdToExecute.Parameters.AddRange(aspParams)
                cmdToExecute.ExecuteNonQuery()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Config.Update: Error updating record in table ""DORREZO_Config"": " & Ex.Message, Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the whole table and returns its first row, or Nothing when the table is empty. With no
    ''' ORDER BY the server decides which row comes first, so the result is predictable only when
    ''' the table holds at most one row.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrDORREZO_Config
        Dim row As clsDrDORREZO_Config = Nothing
        Try
            Dim sql As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdToExecute As New SqlClient.SqlCommand(sql, scConnection)
                    cmdToExecute.CommandTimeout = 15
                    Using adpToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
                        Using tblDORREZO_Config As New clsDtDORREZO_Config
                            ' Fill loads every returned row into the typed table, but only row 0
                            ' is kept. The DirectCast depends on clsDtDORREZO_Config producing
                            ' rows of type clsDrDORREZO_Config.
                            adpToExecute.Fill(tblDORREZO_Config)
                            If tblDORREZO_Config.Rows.Count > 0 Then
                                row = DirectCast(tblDORREZO_Config.Rows(0), clsDrDORREZO_Config)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Config.GetDataRow: Error retrieving data from table ""DORREZO_Config"": " & Ex.Message, Ex)
        End Try
        Return row
    End Function

    Friend Shared Function GetDataRow(ByVal ParamArray aspParams As SqlParameter()) As clsDrDORREZO_Config
        Dim row As clsDrDORREZO_Config = Nothing
        Try
            Dim lst As New List(Of String)
            Dim sql As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
            For Each parameter As SqlParameter In aspParams
                If Not parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
                End If
                ' Trim, unlike the TrimStart used by the Update overloads, strips '@' from both
                ' ends of the name before it becomes the column name.
                lst.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
            Next
            ' Join here is the Visual Basic string function, which places the separator only
            ' between elements, so a single condition gets no AND.
            If lst.Count > 0 Then sql &= " WHERE " & Join(lst.ToArray(), " AND ")
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdToExecute As New SqlClient.SqlCommand(sql, scConnection)
                    cmdToExecute.CommandTimeout = 15
                    cmdToExecute.Parameters.AddRange(aspParams)
                    Using adpToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
                        Using tblDORREZO_Config As New clsDtDORREZO_Config
                            adpToExecute.Fill(tblDORREZO_Config)
                            If tblDORREZO_Config.Rows.Count > 0 Then
                                row = DirectCast(tblDORREZO_Config.Rows(0), clsDrDORREZO_Config)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Config.GetDataRow: Error retrieving data from table ""DORREZO_Config"": " & Ex.Message, Ex)
        End Try
        Return row
    End Function

    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams As SqlParameter()) As clsDrDORREZO_Config
        Dim row As clsDrDORREZO_Config = Nothing
        Try
            Dim lst As New List(Of String)
            Dim sql As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
            For Each parameter As SqlParameter In aspParams
                If Not parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
                End If
                ' The test checks the runtime type of Value, not the parameter's SqlDbType, so any
                ' string value selects LIKE whatever type the parameter declares.
                If TypeOf parameter.Value Is String Then
                    lst.Add("[" & parameter.ParameterName.Trim("@"c) & "] LIKE " & parameter.ParameterName)
                Else
                    lst.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
                End If
            Next
            If lst.Count > 0 Then sql &= " WHERE " & Join(lst.ToArray(), " AND ")
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdToExecute As New SqlClient.SqlCommand(sql, scConnection)
                    cmdToExecute.CommandTimeout = 15
                    cmdToExecute.Parameters.AddRange(aspParams)
                    Using adpToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
                        Using tblDORREZO_Config As New clsDtDORREZO_Config
                            adpToExecute.Fill(tblDORREZO_Config)
                            If tblDORREZO_Config.Rows.Count > 0 Then
                                row = DirectCast(tblDORREZO_Config.Rows(0), clsDrDORREZO_Config)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Config.GetDataRow: Error retrieving data from table ""DORREZO_Config"": " & Ex.Message, Ex)
        End Try
        Return row
    End Function

    ''' <summary>
    ''' Looks up a single row by ID and returns Nothing when no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrDORREZO_Config
        Dim row As clsDrDORREZO_Config = Nothing
        Try
            Dim sql As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config] WHERE [ID] = @ID"
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdToExecute As New SqlClient.SqlCommand(sql, scConnection)
                    cmdToExecute.CommandTimeout = 15
                    ' AddWithValue infers the parameter type from the Integer argument, which
                    ' gives an Int parameter like the explicit Add calls elsewhere.
                    cmdToExecute.Parameters.AddWithValue("@ID", intID)
                    Using adpToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
                        Using tblDORREZO_Config As New clsDtDORREZO_Config
                            adpToExecute.Fill(tblDORREZO_Config)
                            If tblDORREZO_Config.Rows.Count > 0 Then
                                row = DirectCast(tblDORREZO_Config.Rows(0), clsDrDORREZO_Config)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Config.GetDataRow: Error retrieving data from table ""DORREZO_Config"": " & Ex.Message, Ex)
        End Try
        Return row
    End Function

    ''' <summary>
    ''' Returns every row of the table in a new clsDtDORREZO_Config; an empty table yields an empty
    ''' result, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtDORREZO_Config
        Dim tblDORREZO_Config As clsDtDORREZO_Config
        Try
            Dim sql As String = "SELECT [ID], [Value], [Data] FROM [DORREZO_Config]"
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdToExecute As New SqlClient.SqlCommand(sql, scConnection)
                    cmdToExecute.CommandTimeout = 15
                    Using adpToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)
                        ' The table is created outside any Using block, so it reaches the caller
                        ' undisposed, and the caller owns it from here on.
                        tblDORREZO_Config = New clsDtDORREZO_Config
                        adpToExecute.Fill(tblDORREZO_Config)
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Config.GetDataTable: Error retrieving data from table ""DORREZO_Config"": " & Ex.Message, Ex)
        End Try
        Return tblDORREZO_Config
    End Function

End Class
