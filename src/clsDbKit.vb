Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbKit

#Region " Insert Functions "

    Friend Shared Function Insert(ByVal intKitItemID As Integer, ByVal intComponentItemID As Integer, ByVal dblQuantity As Double) As Integer

        ' ThreadAbortException is rethrown as it is. Every other error becomes an
        ' ApplicationException that names the method and keeps the original as InnerException. The
        ' same handling is used by every method in this class.
        Try

            'Declare variables
            Const strSQL As String = "INSERT INTO [Kit] ([KitItemID], [ComponentItemID], [Quantity]) VALUES (@KitItemID, @ComponentItemID, @Quantity)"
            ' @@Identity is kept per connection, so it is read on the same open connection right
            ' after the insert. If no identity value exists, ExecuteScalar returns DBNull, the
            ' cast to Integer fails, and the failure comes back as ApplicationException.
            Dim intReturnValue As Integer

            'Connect to the database.
            Using scKit As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                'Open the database.
                scKit.Open()

                'Setup the command object.
                Using cmdKit As New SqlClient.SqlCommand(strSQL, scKit)

                    'Command timeout.
                    cmdKit.CommandTimeout = 15

                    'Setup command parameters.
                    cmdKit.Parameters.Add("@KitItemID", SqlDbType.Int).Value = intKitItemID
                    cmdKit.Parameters.Add("@ComponentItemID", SqlDbType.Int).Value = intComponentItemID
                    ' SqlDbType.Float is SQL Server's 8-byte float, the same width as Double, so a
                    ' fractional quantity such as 2.5 is sent without rounding.
                    cmdKit.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity

                    'Execute the SQL statement to add the new record.
                    cmdKit.ExecuteNonQuery()

                End Using

                'Get the last inserted record's unique identity value.
                Using cmdID As New SqlClient.SqlCommand("SELECT @@Identity", scKit)

                    'Command timeout.
                    cmdID.CommandTimeout = 15

                    'Execute the scalar request for the last identity created in the database.
                    intReturnValue = CType(cmdID.ExecuteScalar, Integer)

                End Using

                'Close the database.
                scKit.Close()

            End Using

            'Return the new record primary key value.
            Return intReturnValue

        Catch oExcept As System.Threading.ThreadAbortException

            'Rethrow.
            Throw

        Catch oExcept As Exception

            'Raise an error.
            Throw New ApplicationException("clsDbKit.Insert: Error inserting record to table ""Kit"": " & _
             oExcept.Message, oExcept)

        End Try

        'End of function

    End Function


    ''' <summary>
    ''' Writes the ID the caller gives instead of reading one back, so no identity lookup follows
    ''' the insert.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intID As Integer, ByVal intKitItemID As Integer, ByVal intComponentItemID As Integer, ByVal dblQuantity As Double)

        Try

            'Declare variables
            Const strSQL As String = "INSERT INTO [Kit] ([ID], [KitItemID], [ComponentItemID], [Quantity]) VALUES (@ID, @KitItemID, @ComponentItemID, @Quantity)"

            'Connect to the database.
            Using scKit As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                'Open the database.
                scKit.Open()

                'Setup the command object.
                Using cmdKit As New SqlClient.SqlCommand(strSQL, scKit)

                    'Command timeout.
                    cmdKit.CommandTimeout = 15

                    'Setup command parameters.
                    cmdKit.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmdKit.Parameters.Add("@KitItemID", SqlDbType.Int).Value = intKitItemID
                    cmdKit.Parameters.Add("@ComponentItemID", SqlDbType.Int).Value = intComponentItemID
                    cmdKit.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity

                    'Execute the SQL statement to add the new record.
                    cmdKit.ExecuteNonQuery()

                End Using

                'Close the database.
                scKit.Close()

            End Using

        Catch oExcept As System.Threading.ThreadAbortException

            'Rethrow.
            Throw

        Catch oExcept As Exception

            'Raise an error.
            Throw New ApplicationException("clsDbKit.Insert: Error inserting record to table ""Kit"": " & _
             oExcept.Message, oExcept)

        End Try

        'End of function

    End Sub


    ''' <summary>
    ''' Same as the first overload, but it runs on the caller's connection. That connection must
    ''' already be open and is left open here; closing and disposing it is up to the caller.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intKitItemID As Integer, ByVal intComponentItemID As Integer, _
     ByVal dblQuantity As Double) As Integer

        Try

            'Declare variables
            Const strSQL As String = "INSERT INTO [Kit] ([KitItemID], [ComponentItemID], [Quantity]) VALUES (@KitItemID, @ComponentItemID, @Quantity)"
            ' The identity is read through scConnection as well, because @@Identity would not see
            ' this insert from any other connection.
            Dim intReturnValue As Integer

            'Setup the command object.
            Using cmdKit As New SqlClient.SqlCommand(strSQL, scConnection)

                'Command timeout.
                cmdKit.CommandTimeout = 15

                'Setup command parameters.
                cmdKit.Parameters.Add("@KitItemID", SqlDbType.Int).Value = intKitItemID
                cmdKit.Parameters.Add("@ComponentItemID", SqlDbType.Int).Value = intComponentItemID
                cmdKit.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity

                'Execute the SQL statement to add the new record.
                cmdKit.ExecuteNonQuery()

            End Using

            'Get the last inserted record's unique identity value.
            Using cmdID As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)

                'Command timeout.
                cmdID.CommandTimeout = 15

                'Execute the scalar request for the last identity created in the database.
                intReturnValue = CType(cmdID.ExecuteScalar, Integer)

            End Using

            'Return the new record primary key value.
            Return intReturnValue

        Catch oExcept As System.Threading.ThreadAbortException

            'Rethrow.
            Throw

        Catch oExcept As Exception

            'Raise an error.
            Throw New ApplicationException("clsDbKit.Insert: Error inserting record to table ""Kit"": " & _
             oExcept.Message, oExcept)

        End Try

        'End of function

    End Function


    ''' <summary>
    ''' Runs on the caller's open connection and closes nothing.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer, ByVal intKitItemID As Integer, _
     ByVal intComponentItemID As Integer, ByVal dblQuantity As Double)

        Try

            'Declare variables
            Const strSQL As String = "INSERT INTO [Kit] ([ID], [KitItemID], [ComponentItemID], [Quantity]) VALUES (@ID, @KitItemID, @ComponentItemID, @Quantity)"

            'Setup the command object.
            Using cmdKit As New SqlClient.SqlCommand(strSQL, scConnection)

                'Command timeout.
                cmdKit.CommandTimeout = 15

                'Setup command parameters.
                cmdKit.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdKit.Parameters.Add("@KitItemID", SqlDbType.Int).Value = intKitItemID
                cmdKit.Parameters.Add("@ComponentItemID", SqlDbType.Int).Value = intComponentItemID
                cmdKit.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity

                'Execute the SQL statement to add the new record.
                cmdKit.ExecuteNonQuery()

            End Using

        Catch oExcept As System.Threading.ThreadAbortException

            'Rethrow.
            Throw

        Catch oExcept As Exception

            'Raise an error.
            Throw New ApplicationException("clsDbKit.Insert: Error inserting record to table ""Kit"": " & _
             oExcept.Message, oExcept)

        End Try

        'End of function

    End Sub


    ''' <summary>
    ''' For use inside the caller's transaction. Both commands carry stTransaction because SqlClient
    ''' throws InvalidOperationException for a command on a connection with a pending transaction
    ''' unless its Transaction is set. Commit and rollback are left to the caller. After a rollback,
    ''' the returned ID no longer refers to a stored row.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intKitItemID As Integer, ByVal intComponentItemID As Integer, _
     ByVal dblQuantity As Double) As Integer

        Try

            'Declare variables
            Const strSQL As String = "INSERT INTO [Kit] ([KitItemID], [ComponentItemID], [Quantity]) VALUES (@KitItemID, @ComponentItemID, @Quantity)"
            Dim intReturnValue As Integer

            'Setup the command object.
            Using cmdKit As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

                'Command timeout.
                cmdKit.CommandTimeout = 15

                'Setup command parameters.
                cmdKit.Parameters.Add("@KitItemID", SqlDbType.Int).Value = intKitItemID
                cmdKit.Parameters.Add("@ComponentItemID", SqlDbType.Int).Value = intComponentItemID
                cmdKit.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity

                'Execute the SQL statement to add the new record.
                cmdKit.ExecuteNonQuery()

            End Using

            'Get the last inserted record's unique identity value.
            Using cmdID As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)

                'Command timeout.
                cmdID.CommandTimeout = 15

                'Execute the scalar request for the last identity created in the database.
                intReturnValue = CType(cmdID.ExecuteScalar, Integer)

            End Using

            'Return the new record primary key value.
            Return intReturnValue

        Catch oExcept As System.Threading.ThreadAbortException

            'Rethrow.
            Throw

        Catch oExcept As Exception

            'Raise an error.
            Throw New ApplicationException("clsDbKit.Insert: Error inserting record to table ""Kit"": " & _
             oExcept.Message, oExcept)

        End Try

        'End of function

    End Function


    ''' <summary>
    ''' A failure here does not roll back stTransaction; the caller must do that.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intID As Integer, ByVal intKitItemID As Integer, _
     ByVal intComponentItemID As Integer, ByVal dblQuantity As Double)

        Try

            'Declare variables
            Const strSQL As String = "INSERT INTO [Kit] ([ID], [KitItemID], [ComponentItemID], [Quantity]) VALUES (@ID, @KitItemID, @ComponentItemID, @Quantity)"

            'Setup the command object.
            Using cmdKit As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

                'Command timeout.
                cmdKit.CommandTimeout = 15

                'Setup command parameters.
                cmdKit.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdKit.Parameters.Add("@KitItemID", SqlDbType.Int).Value = intKitItemID
                cmdKit.Parameters.Add("@ComponentItemID", SqlDbType.Int).Value = intComponentItemID
                cmdKit.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity

                'Execute the SQL statement to add the new record.
                cmdKit.ExecuteNonQuery()

            End Using

        Catch oExcept As System.Threading.ThreadAbortException

            'Rethrow.
            Throw

        Catch oExcept As Exception

            'Raise an error.
            Throw New ApplicationException("clsDbKit.Insert: Error inserting record to table ""Kit"": " & _
             oExcept.Message, oExcept)

        End Try

        'End of function

    End Sub

#End Region


#Region " Update Functions "

    ''' <summary>
    ''' Overwrites all three columns of the row with this ID. The row count from ExecuteNonQuery is
    ''' not checked, so an ID that matches no row passes without error.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal intKitItemID As Integer, ByVal intComponentItemID As Integer, ByVal dblQuantity As Double)

        Try

            'Declare variables
            Const strSQL As String = "UPDATE [Kit] SET [KitItemID] = @KitItemID, [ComponentItemID] = @ComponentItemID, [Quantity] = @Quantity WHERE [ID] = @ID"

            'Connect to the database
            Using scKit As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                'Open the database
                scKit.Open()

                'Setup the command object
                Using cmdKit As New SqlClient.SqlCommand(strSQL, scKit)

                    'Command timeout.
                    cmdKit.CommandTimeout = 15

                    'Setup command parameters.
                    cmdKit.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmdKit.Parameters.Add("@KitItemID", SqlDbType.Int).Value = intKitItemID
                    cmdKit.Parameters.Add("@ComponentItemID", SqlDbType.Int).Value = intComponentItemID
                    cmdKit.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity

                    'Execute the SQL statement to update the record.
                    cmdKit.ExecuteNonQuery()

                End Using

                'Close the database.
                scKit.Close()

            End Using

        Catch oExcept As System.Threading.ThreadAbortException

            'Rethrow.
            Throw

        Catch oExcept As Exception

            'Raise an error.
            Throw New ApplicationException("clsDbKit.Update: Error updating record in table ""Kit"": " & _
             oExcept.Message, oExcept)

        End Try

        'End function

    End Sub


    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        'Declare variables
        Dim aList As New List(Of String)

        Try

            'Declare variables
            Dim strSql As String
            ' At least one parameter is needed. With none, the SET list is empty, the server
            ' rejects the statement, and that comes back as ApplicationException.
            For Each oParam As SqlParameter In aspParams
                ' This check runs before any connection is opened. The ApplicationException it
                ' throws is caught by the outer Catch and wrapped a second time.
                If Not oParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                ' Only the value travels as a parameter; the name is written into the SQL text as
                ' a bracketed column name.
                aList.Add("[" & oParam.ParameterName.TrimStart("@"c) & "] = " & oParam.ParameterName)
            Next
            ' @ID is added below for the WHERE clause, so aspParams should not also carry @ID.
            strSql = "UPDATE [Kit] SET " & String.Join(", ", aList.ToArray) & _
             " WHERE [ID] = @ID"

            'Connect to the database
            Using scKit As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                'Open the database
                scKit.Open()

                'Setup the command object
                Using cmdKit As New SqlClient.SqlCommand(strSql, scKit)

                    'Command timeout.
                    cmdKit.CommandTimeout = 15

                    'Setup command parameters.
                    cmdKit.Parameters.Add("@ID", SqlDbType.Int).Value = intID

                    'Add parameters.
                    cmdKit.Parameters.AddRange(aspParams)

                    'Execute the SQL statement to update the record.
                    cmdKit.ExecuteNonQuery()

                End Using

                'Close the database.
                scKit.Close()

            End Using

        Catch oExcept As System.Threading.ThreadAbortException

            'Rethrow.
            Throw

        Catch oExcept As Exception

            'Raise an error.
            Throw New ApplicationException("clsDbKit.Update: Error updating record in table ""Kit"": " & _
             oExcept.Message, oExcept)

        End Try

        'End function

    End Sub


    ''' <summary>
    ''' Caller-owned open connection; all three columns are overwritten, and an ID that matches no
    ''' row is not reported.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer, ByVal intKitItemID As Integer, _
     ByVal intComponentItemID As Integer, ByVal dblQuantity As Double)

        Try

            'Declare variables
            Const strSQL As String = "UPDATE [Kit] SET [KitItemID] = @KitItemID, [ComponentItemID] = @ComponentItemID, [Quantity] = @Quantity WHERE [ID] = @ID"

            'Setup the command object
            Using cmdKit As New SqlClient.SqlCommand(strSQL, scConnection)

                'Command timeout.
                cmdKit.CommandTimeout = 15

                'Setup command parameters.
                cmdKit.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdKit.Parameters.Add("@KitItemID", SqlDbType.Int).Value = intKitItemID
                cmdKit.Parameters.Add("@ComponentItemID", SqlDbType.Int).Value = intComponentItemID
                cmdKit.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity

                'Execute the SQL statement to update the record.
                cmdKit.ExecuteNonQuery()

            End Using

        Catch oExcept As System.Threading.ThreadAbortException

            'Rethrow.
            Throw

        Catch oExcept As Exception

            'Raise an error.
            Throw New ApplicationException("clsDbKit.Update: Error updating record in table ""Kit"": " & _
             oExcept.Message, oExcept)

        End Try

        'End function

    End Sub


    ''' <summary>
    ''' Same column-from-name rule and one-use parameter rule as the update that opens its own
    ''' connection, here on the caller's open connection.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        'Declare variables
        Dim aList As New List(Of String)

        Try

            'Declare variables
            Dim strSql As String
            ' With no parameters, the SET list is empty and the statement is rejected.
            For Each oParam As SqlParameter In aspParams
                If Not oParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                aList.Add("[" & oParam.ParameterName.TrimStart("@"c) & "] = " & oParam.ParameterName)
            Next
            strSql = "UPDATE [Kit] SET " & String.Join(", ", aList.ToArray) & _
             " WHERE [ID] = @ID"

            'Setup the command object
            Using cmdKit As New SqlClient.SqlCommand(strSql, scConnection)

                'Command timeout.
                cmdKit.CommandTimeout = 15

                'Setup command parameters.
                cmdKit.Parameters.Add("@ID", SqlDbType.Int).Value = intID

                'Add parameters.
                cmdKit.Parameters.AddRange(aspParams)

                'Execute the SQL statement to update the record.
                cmdKit.ExecuteNonQuery()

            End Using

        Catch oExcept As System.Threading.ThreadAbortException

            'Rethrow.
            Throw

        Catch oExcept As Exception

            'Raise an error.
            Throw New ApplicationException("clsDbKit.Update: Error updating record in table ""Kit"": " & _
             oExcept.Message, oExcept)

        End Try

        'End function

    End Sub


    ''' <summary>
    ''' Runs inside stTransaction. The changes are kept only if the caller commits.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intID As Integer, ByVal intKitItemID As Integer, _
     ByVal intComponentItemID As Integer, ByVal dblQuantity As Double)

        Try

            'Declare variables
            Const strSQL As String = "UPDATE [Kit] SET [KitItemID] = @KitItemID, [ComponentItemID] = @ComponentItemID, [Quantity] = @Quantity WHERE [ID] = @ID"

            'Setup the command object
            Using cmdKit As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

                'Command timeout.
                cmdKit.CommandTimeout = 15

                'Setup command parameters.
                cmdKit.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdKit.Parameters.Add("@KitItemID", SqlDbType.Int).Value = intKitItemID
                cmdKit.Parameters.Add("@ComponentItemID", SqlDbType.Int).Value = intComponentItemID
                cmdKit.Parameters.Add("@Quantity", SqlDbType.Float).Value = dblQuantity

                'Execute the SQL statement to update the record.
                cmdKit.ExecuteNonQuery()

            End Using

        Catch oExcept As System.Threading.ThreadAbortException

            'Rethrow.
            Throw

        Catch oExcept As Exception

            'Raise an error.
            Throw New ApplicationException("clsDbKit.Update: Error updating record in table ""Kit"": " & _
             oExcept.Message, oExcept)

        End Try

        'End function

    End Sub


    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        'Declare variables
        Dim aList As New List(Of String)

        Try

            'Declare variables
            Dim strSql As String
            ' With no parameters, the SET list is empty and the statement is rejected.
            For Each oParam As SqlParameter In aspParams
                If Not oParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                aList.Add("[" & oParam.ParameterName.TrimStart("@"c) & "] = " & oParam.ParameterName)
            Next
            strSql = "UPDATE [Kit] SET " & String.Join(", ", aList.ToArray) & _
             " WHERE [ID] = @ID"

            'Setup the command object
            Using cmdKit As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                'Command timeout.
                cmdKit.CommandTimeout = 15

                'Setup command parameters.
                cmdKit.Parameters.Add("@ID", SqlDbType.Int).Value = intID

                'Add parameters.
                cmdKit.Parameters.AddRange(aspParams)

                'Execute the SQL statement to update the record.
                cmdKit.ExecuteNonQuery()

            End Using

        Catch oExcept As System.Threading.ThreadAbortException

            'Rethrow.
            Throw

        Catch oExcept As Exception

            'Raise an error.
            Throw New ApplicationException("clsDbKit.Update: Error updating record in table ""Kit"": " & _
             oExcept.Message, oExcept)

        End Try

        'End function

    End Sub

#End Region


#Region " Select Functions "

    ''' <summary>
    ''' Reads the whole Kit table but returns only the first row, or Nothing when the table is
    ''' empty. There is no ORDER BY, so which row comes first is up to the server.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrKit

        'Declare variables.
        Dim drData As clsDrKit = Nothing

        Try

            'Declare variables.
            Const strSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit]"

            'Connect to the database.
            Using scData As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                'Open the database connection.
                scData.Open()

                'Setup the command object.
                Using cmdData As New SqlClient.SqlCommand(strSQL, scData)

                    'Command timeout.
                    cmdData.CommandTimeout = 15

                    'Create a new data adapter based on the command object.
                    Using daData As New SqlClient.SqlDataAdapter(cmdData)

                        'Create and fill a table with the query result.
                        Using oTable As New clsDtKit

                            'Fill the kit table.
                            daData.Fill(oTable)
                            ' The cast relies on clsDtKit producing clsDrKit rows.
                            If oTable.Rows.Count > 0 Then drData = CType(oTable.Rows(0), clsDrKit)

                        End Using

                    End Using

                End Using

                'Close the database connection.
                scData.Close()

            End Using

        Catch oExcept As System.Threading.ThreadAbortException

            'Rethrow.
            Throw

        Catch oExcept As Exception

            'Raise an error.
            Throw New ApplicationException("clsDbKit.GetDataRow: Error retrieving data from table ""Kit"": " & _
             oExcept.Message, oExcept)

        End Try

        'Return the data row.
        Return drData

        'End of function

    End Function


    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrKit

        'Declare variables.
        Dim drData As clsDrKit = Nothing

        Try

            'Declare variables.
            Dim aList As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit]"
            For Each oParam As SqlParameter In aspParams
                If Not oParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                ' Trim removes '@' from both ends of the name, unlike TrimStart in Update, so a
                ' trailing '@' is also dropped from the column name.
                aList.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
            Next
            ' Join here is the Visual Basic Strings.Join, which takes the array first and the
            ' separator second.
            If aList.Count > 0 Then strSQL &= " WHERE " & Join(aList.ToArray, " AND ")

            'Connect to the database.
            Using scData As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                'Open the database connection.
                scData.Open()

                'Setup the command object.
                Using cmdData As New SqlClient.SqlCommand(strSQL, scData)

                    'Command timeout.
                    cmdData.CommandTimeout = 15

                    'Add parameters.
                    cmdData.Parameters.AddRange(aspParams)

                    'Create a new data adapter based on the command object.
                    Using daData As New SqlClient.SqlDataAdapter(cmdData)

                        'Create and fill a table with the query result.
                        Using oTable As New clsDtKit

                            'Fill the kit table.
                            daData.Fill(oTable)
                            ' When several rows match, only the first is returned, and with no
                            ' ORDER BY the server decides which one that is.
                            If oTable.Rows.Count > 0 Then drData = CType(oTable.Rows(0), clsDrKit)

                        End Using

                    End Using

                End Using

                'Close the database connection.
                scData.Close()

            End Using

        Catch oExcept As System.Threading.ThreadAbortException

            'Rethrow.
            Throw

        Catch oExcept As Exception

            'Raise an error.
            Throw New ApplicationException("clsDbKit.GetDataRow: Error retrieving data from table ""Kit"": " & _
             oExcept.Message, oExcept)

        End Try

        'Return the data row.
        Return drData

        'End of function

    End Function


    ''' <summary>
    ''' Like GetDataRow with parameters, except that String values are compared with LIKE, so % and
    ''' _ inside the value act as wildcards. Values of any other type use equality. The conditions
    ''' are joined with AND.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrKit

        'Declare variables.
        Dim drData As clsDrKit = Nothing

        Try

            'Declare variables.
            Dim aList As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit]"
            For Each oParam As SqlParameter In aspParams
                If Not oParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                ' The choice depends on the value's runtime type, not the parameter's SqlDbType. A
                ' value of Nothing or DBNull is not a String, so it takes the "=" branch, which
                ' under the default ANSI_NULLS setting matches no row.
                If TypeOf oParam.Value Is String Then
                    aList.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
                Else
                    aList.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
                End If
            Next
            If aList.Count > 0 Then strSQL &= " WHERE " & Join(aList.ToArray, " AND ")

            'Connect to the database.
            Using scData As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                'Open the database connection.
                scData.Open()

                'Setup the command object.
                Using cmdData As New SqlClient.SqlCommand(strSQL, scData)

                    'Command timeout.
                    cmdData.CommandTimeout = 15

                    'Add parameters.
                    cmdData.Parameters.AddRange(aspParams)

                    'Create a new data adapter based on the command object.
                    Using daData As New SqlClient.SqlDataAdapter(cmdData)

                        'Create and fill a table with the query result.
                        Using oTable As New clsDtKit

                            'Fill the kit table.
                            daData.Fill(oTable)
                            ' Only the first matching row is returned, or Nothing if none match.
                            If oTable.Rows.Count > 0 Then drData = CType(oTable.Rows(0), clsDrKit)

                        End Using

                    End Using

                End Using

                'Close the database connection.
                scData.Close()

            End Using

        Catch oExcept As System.Threading.ThreadAbortException

            'Rethrow.
            Throw

        Catch oExcept As Exception

            'Raise an error.
            Throw New ApplicationException("clsDbKit.GetDataRow: Error retrieving data from table ""Kit"": " & _
             oExcept.Message, oExcept)

        End Try

        'Return the data row.
        Return drData

        'End of function

    End Function

#End Region

End Class
