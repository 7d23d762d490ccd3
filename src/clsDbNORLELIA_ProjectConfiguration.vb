Option Strict On
Option Explicit On

Imports System.Xml.XPath
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNORLELIA_ProjectConfiguration


    ''' <summary>
    ''' Insert a record into table "NORLELIA_ProjectConfiguration" in connection "Rms". Fields not given values here will be left as Nulls.
    ''' </summary>
    ''' <returns>Inserted ID [Int] - Auto-generated unique ID of inserted record - Primary key field of table "NORLELIA_ProjectConfiguration".</returns>
    Friend Shared Function Insert(ByVal intProviderID As Integer, _
                                  ByVal strOptions As String _
                                  ) As Integer

        ' This overload opens and closes its own connection, so the insert and the identity read
        ' share one session. The caller cannot enlist this insert in a transaction of its own.
        Try
            'Define insert command.
            Const strCommand = "INSERT INTO [NORLELIA_ProjectConfiguration] ([ProviderID], [Options]) " & _
                               "VALUES (@ProviderID, @Options)"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                'Create insert command.
                Using cmd = New SqlCommand(strCommand, scConnection)
                    ' Each command gives up after 15 seconds, half the SqlCommand default. A
                    ' timeout comes back as a SqlException and is wrapped below with the table
                    ' name.
                    cmd.CommandTimeout = 15

                    cmd.Parameters.Add("@ProviderID", SqlDbType.Int).Value = intProviderID
                    ' strOptions must not be Nothing: a parameter whose Value is Nothing counts as
                    ' not supplied and the statement fails. The NVarChar size is taken from the
                    ' string's length.
                    cmd.Parameters.Add("@Options", SqlDbType.NVarChar).Value = strOptions

                    'Execute insert command.
                    cmd.ExecuteNonQuery()
                End Using

                'Retrieve identity.
                Using cmd = New SqlCommand("SELECT @@Identity", scConnection)
                    cmd.CommandTimeout = 15

                    ' @@Identity is the last identity value made in this session in any scope, so
                    ' it has to be read on this same connection after the insert. A DBNull result
                    ' makes CInt throw, and that is reported as an insert error.
                    Insert = CInt(cmd.ExecuteScalar())
                End Using

                scConnection.Close()

            End Using
        Catch ex_Thread As Threading.ThreadAbortException
            'Don't handle thread aborts.
            Throw
        Catch ex As Exception
            'Add info to exception message, pass it up the chain.
            Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.Insert: Error inserting record to table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Insert a record into table "NORLELIA_ProjectConfiguration" in connection "Rms". Fields not given values here will be left as Nulls unless the field is configured in the database with a default value.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intID As Integer, _
                             ByVal intProviderID As Integer, _
                             ByVal strOptions As String _
                             )

        ' The caller picks the ID, so it must not clash with an existing key. A clash fails the
        ' insert and is reported through the wrapped exception.
        Try
            'Define insert command.
            Const strCommand = "INSERT INTO [NORLELIA_ProjectConfiguration] ([ID], [ProviderID], [Options]) " & _
                               "VALUES (@ID, @ProviderID, @Options)"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                'Create insert command.
                Using cmd = New SqlCommand(strCommand, scConnection)
                    cmd.CommandTimeout = 15

                    cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmd.Parameters.Add("@ProviderID", SqlDbType.Int).Value = intProviderID
                    cmd.Parameters.Add("@Options", SqlDbType.NVarChar).Value = strOptions

                    'Execute insert command.
                    cmd.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using
        Catch ex_Thread As Threading.ThreadAbortException
            'Don't handle thread aborts.
            Throw
        Catch ex As Exception
            'Add info to exception message, pass it up the chain.
            Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.Insert: Error inserting record to table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Insert a record into table "NORLELIA_ProjectConfiguration" in connection "Rms". Fields not given values here will be left as Nulls.
    ''' </summary>
    ''' <returns>Inserted ID [Int] - Auto-generated unique ID of inserted record - Primary key field of table "NORLELIA_ProjectConfiguration".</returns>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
                                  ByVal intProviderID As Integer, _
                                  ByVal strOptions As String _
                                  ) As Integer

        ' The caller owns the connection. It must already be open, and this method neither opens
        ' nor closes it, so it stays open for further work afterwards.
        Try
            'Define insert command.
            Const strCommand = "INSERT INTO [NORLELIA_ProjectConfiguration] ([ProviderID], [Options]) " & _
                               "VALUES (@ProviderID, @Options)"

            'Create insert command.
            Using cmd = New SqlCommand(strCommand, scConnection)
                cmd.CommandTimeout = 15

                cmd.Parameters.Add("@ProviderID", SqlDbType.Int).Value = intProviderID
                cmd.Parameters.Add("@Options", SqlDbType.NVarChar).Value = strOptions

                'Execute insert command.
                cmd.ExecuteNonQuery()
            End Using

            'Retrieve identity.
            Using cmd = New SqlCommand("SELECT @@Identity", scConnection)
                cmd.CommandTimeout = 15

                ' Both commands run on the caller's connection, so the identity read sees this
                ' insert. Any other statement on that connection that makes an identity value
                ' between the two, including one fired by a trigger, changes the value returned.
                Insert = CInt(cmd.ExecuteScalar())
            End Using

        Catch ex_Thread As Threading.ThreadAbortException
            'Don't handle thread aborts.
            Throw
        Catch ex As Exception
            'Add info to exception message, pass it up the chain.
            Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.Insert: Error inserting record to table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Insert a record into table "NORLELIA_ProjectConfiguration" in connection "Rms". Fields not given values here will be left as Nulls unless the field is configured in the database with a default value.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
                             ByVal intID As Integer, _
                             ByVal intProviderID As Integer, _
                             ByVal strOptions As String _
                             )

        ' Same as the self-managed overload with a caller-supplied ID, but it runs on the caller's
        ' open connection and leaves it open.
        Try
            'Define insert command.
            Const strCommand = "INSERT INTO [NORLELIA_ProjectConfiguration] ([ID], [ProviderID], [Options]) " & _
                               "VALUES (@ID, @ProviderID, @Options)"

            'Create insert command.
            Using cmd = New SqlCommand(strCommand, scConnection)
                cmd.CommandTimeout = 15

                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.Add("@ProviderID", SqlDbType.Int).Value = intProviderID
                cmd.Parameters.Add("@Options", SqlDbType.NVarChar).Value = strOptions

                'Execute insert command.
                cmd.ExecuteNonQuery()
            End Using

        Catch ex_Thread As Threading.ThreadAbortException
            'Don't handle thread aborts.
            Throw
        Catch ex As Exception
            'Add info to exception message, pass it up the chain.
            Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.Insert: Error inserting record to table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Insert a record into table "NORLELIA_ProjectConfiguration" in connection "Rms". Fields not given values here will be left as Nulls.
    ''' </summary>
    ''' <returns>Inserted ID [Int] - Auto-generated unique ID of inserted record - Primary key field of table "NORLELIA_ProjectConfiguration".</returns>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
                                  ByVal stTransaction As SqlTransaction, _
                                  ByVal intProviderID As Integer, _
                                  ByVal strOptions As String _
                                  ) As Integer

        ' stTransaction must belong to scConnection. While a local transaction is pending on a
        ' connection, every command on it must carry that transaction or it throws, which is why
        ' the identity read gets it too.
        Try
            'Define insert command.
            Const strCommand = "INSERT INTO [NORLELIA_ProjectConfiguration] ([ProviderID], [Options]) " & _
                               "VALUES (@ProviderID, @Options)"

            'Create insert command.
            Using cmd = New SqlCommand(strCommand, scConnection, stTransaction)
                cmd.CommandTimeout = 15

                cmd.Parameters.Add("@ProviderID", SqlDbType.Int).Value = intProviderID
                cmd.Parameters.Add("@Options", SqlDbType.NVarChar).Value = strOptions

                'Execute insert command.
                cmd.ExecuteNonQuery()
            End Using

            'Retrieve identity.
            Using cmd = New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                cmd.CommandTimeout = 15

                ' If the caller later rolls back stTransaction, the returned ID names a row that
                ' no longer exists.
                Insert = CInt(cmd.ExecuteScalar())
            End Using

        Catch ex_Thread As Threading.ThreadAbortException
            'Don't handle thread aborts.
            Throw
        Catch ex As Exception
            'Add info to exception message, pass it up the chain.
            Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.Insert: Error inserting record to table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Insert a record into table "NORLELIA_ProjectConfiguration" in connection "Rms". Fields not given values here will be left as Nulls unless the field is configured in the database with a default value.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
                             ByVal stTransaction As SqlTransaction, _
                             ByVal intID As Integer, _
                             ByVal intProviderID As Integer, _
                             ByVal strOptions As String _
                             )

        ' The insert is undone if the caller rolls back stTransaction.
        Try
            'Define insert command.
            Const strCommand = "INSERT INTO [NORLELIA_ProjectConfiguration] ([ID], [ProviderID], [Options]) " & _
                               "VALUES (@ID, @ProviderID, @Options)"

            'Create insert command.
            Using cmd = New SqlCommand(strCommand, scConnection, stTransaction)
                cmd.CommandTimeout = 15

                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.Add("@ProviderID", SqlDbType.Int).Value = intProviderID
                cmd.Parameters.Add("@Options", SqlDbType.NVarChar).Value = strOptions

                'Execute insert command.
                cmd.ExecuteNonQuery()
            End Using

        Catch ex_Thread As Threading.ThreadAbortException
            'Don't handle thread aborts.
            Throw
        Catch ex As Exception
            'Add info to exception message, pass it up the chain.
            Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.Insert: Error inserting record to table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Update a record in table "NORLELIA_ProjectConfiguration" in connection "Rms". All fields in the database will be changed to equal the given values here.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, _
                             ByVal intProviderID As Integer, _
                             ByVal strOptions As String _
                             )

        ' Every column is overwritten, so pass the current Options when only ProviderID changes.
        ' If no row has that ID, zero rows are affected and no error is raised.
        Try
            'Define update command.
            Const strCommand = "UPDATE [NORLELIA_ProjectConfiguration] " & _
                               "SET [ProviderID] = @ProviderID, [Options] = @Options " & _
                               "WHERE [ID] = @ID"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                'Create update command.
                Using cmd = New SqlCommand(strCommand, scConnection)
                    cmd.CommandTimeout = 15

                    cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmd.Parameters.Add("@ProviderID", SqlDbType.Int).Value = intProviderID
                    cmd.Parameters.Add("@Options", SqlDbType.NVarChar).Value = strOptions

                    'Execute update command.
                    cmd.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using
        Catch ex_Thread As Threading.ThreadAbortException
            'Don't handle thread aborts.
            Throw
        Catch ex As Exception
            'Add info to exception message, pass it up the chain.
            Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.Update: Error updating record in table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Update a record in table "NORLELIA_ProjectConfiguration" in connection "Rms". Only the fields that are given values here will be changed in the database.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        ' Each parameter name, less its leading @, must be a column name. For example "@Options"
        ' gives "[Options] = @Options". With no parameters the SET list is empty and the statement
        ' fails.
        Dim splsFields As New List(Of String)

        Try
            Dim strCommandString As String

            'Add set phrase for each given field.
            For Each sp In aspParams
                ' This is thrown inside the Try, so the message reaches the caller wrapped once
                ' more with the table name.
                If sp.ParameterName.StartsWith("@") = False Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)

                splsFields.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next

            'Define update command.
            strCommandString = "UPDATE [NORLELIA_ProjectConfiguration] SET " & String.Join(", ", splsFields.ToArray()) & " WHERE [ID] = @ID"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                'Create update command.
                Using cmd = New SqlCommand(strCommandString, scConnection)
                    cmd.CommandTimeout = 15

                    'Add parameters.
                    cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's SqlParameter objects join this command's collection, and a
                    ' parameter can sit in only one collection at a time. Passing one named "@ID"
                    ' duplicates the key parameter, and the statement fails.
                    cmd.Parameters.AddRange(aspParams)

                    'Execute update command.
                    cmd.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using
        Catch ex_Thread As Threading.ThreadAbortException
            'Don't handle thread aborts.
            Throw
        Catch ex As Exception
            'Add info to exception message, pass it up the chain.
            Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.Update: Error updating record in table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Update a record in table "NORLELIA_ProjectConfiguration" in connection "Rms". All fields in the database will be changed to equal the given values here.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                             ByVal intID As Integer, _
                             ByVal intProviderID As Integer, _
                             ByVal strOptions As String _
                             )

        ' The caller must supply an open connection. Unlike the self-managed overloads, this one
        ' never closes it.
        Try
            'Define update command.
            Const strCommand = "UPDATE [NORLELIA_ProjectConfiguration] " & _
                               "SET [ProviderID] = @ProviderID, [Options] = @Options " & _
                               "WHERE [ID] = @ID"

            'Create update command.
            Using cmd = New SqlCommand(strCommand, scConnection)
                cmd.CommandTimeout = 15

                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.Add("@ProviderID", SqlDbType.Int).Value = intProviderID
                cmd.Parameters.Add("@Options", SqlDbType.NVarChar).Value = strOptions

                'Execute update command.
                cmd.ExecuteNonQuery()
            End Using

        Catch ex_Thread As Threading.ThreadAbortException
            'Don't handle thread aborts.
            Throw
        Catch ex As Exception
            'Add info to exception message, pass it up the chain.
            Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.Update: Error updating record in table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Update a record in table "NORLELIA_ProjectConfiguration" in connection "Rms". Only the fields that are given values here will be changed in the database.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        ' Same rules as the self-managed partial update: names map to columns after the @, and an
        ' empty list fails.
        Dim splsFields As New List(Of String)

        Try
            Dim strCommandString As String

            'Add set phrase for each given field.
            For Each sp In aspParams
                If sp.ParameterName.StartsWith("@") = False Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)

                splsFields.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next

            'Define update command.
            strCommandString = "UPDATE [NORLELIA_ProjectConfiguration] SET " & String.Join(", ", splsFields.ToArray()) & " WHERE [ID] = @ID"

            'Create update command.
            Using cmd = New SqlCommand(strCommandString, scConnection)
                cmd.CommandTimeout = 15

                'Add parameters.
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.AddRange(aspParams)

                'Execute update command.
                cmd.ExecuteNonQuery()
            End Using

        Catch ex_Thread As Threading.ThreadAbortException
            'Don't handle thread aborts.
            Throw
        Catch ex As Exception
            'Add info to exception message, pass it up the chain.
            Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.Update: Error updating record in table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Update a record in table "NORLELIA_ProjectConfiguration" in connection "Rms". All fields in the database will be changed to equal the given values here.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                             ByVal stTransaction As SqlTransaction, _
                             ByVal intID As Integer, _
                             ByVal intProviderID As Integer, _
                             ByVal strOptions As String _
                             )

        ' stTransaction must belong to scConnection. The change is undone if the caller rolls
        ' back.
        Try
            'Define update command.
            Const strCommand = "UPDATE [NORLELIA_ProjectConfiguration] " & _
                               "SET [ProviderID] = @ProviderID, [Options] = @Options " & _
                               "WHERE [ID] = @ID"

            'Create update command.
            Using cmd = New SqlCommand(strCommand, scConnection, stTransaction)
                cmd.CommandTimeout = 15

                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.Add("@ProviderID", SqlDbType.Int).Value = intProviderID
                cmd.Parameters.Add("@Options", SqlDbType.NVarChar).Value = strOptions

                'Execute update command.
                cmd.ExecuteNonQuery()
            End Using

        Catch ex_Thread As Threading.ThreadAbortException
            'Don't handle thread aborts.
            Throw
        Catch ex As Exception
            'Add info to exception message, pass it up the chain.
            Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.Update: Error updating record in table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Update a record in table "NORLELIA_ProjectConfiguration" in connection "Rms". Only the fields that are given values here will be changed in the database.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                             ByVal stTransaction As SqlTransaction, _
                             ByVal intID As Integer, _
                             ByVal ParamArray aspParams() As SqlParameter)

        ' Same as the other partial updates, but the command also carries the caller's transaction
        ' so it can run on a connection with a pending transaction.
        Dim splsFields As New List(Of String)

        Try
            Dim strCommandString As String

            'Add set phrase for each given field.
            For Each sp In aspParams
                If sp.ParameterName.StartsWith("@") = False Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)

                splsFields.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next

            'Define update command.
            strCommandString = "UPDATE [NORLELIA_ProjectConfiguration] SET " & String.Join(", ", splsFields.ToArray()) & " WHERE [ID] = @ID"

            'Create update command.
            Using cmd = New SqlCommand(strCommandString, scConnection, stTransaction)
                cmd.CommandTimeout = 15

                'Add parameters.
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmd.Parameters.AddRange(aspParams)

                'Execute update command.
                cmd.ExecuteNonQuery()
            End Using

        Catch ex_Thread As Threading.ThreadAbortException
            'Don't handle thread aborts.
            Throw
        Catch ex As Exception
            'Add info to exception message, pass it up the chain.
            Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.Update: Error updating record in table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Retrieve a data row from the "NORLELIA_ProjectConfiguration" table.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrNORLELIA_ProjectConfiguration

        ' Returns Nothing when the table is empty. Without ORDER BY, the server decides which row
        ' comes first among several.
        GetDataRow = Nothing

        Try
            'Define select command.
            Const strCommand = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlCommand(strCommand, cn)
                    cm.CommandTimeout = 15

                    'Create data adapter.
                    Using da = New SqlDataAdapter(cm)

                        'Create data table.
                        Using dt As New clsDtNORLELIA_ProjectConfiguration
                            ' Fill loads every row of the table even though only the first is
                            ' used.
                            da.Fill(dt)

                            'Check for record.
                            If dt.Rows.Count > 0 Then GetDataRow = CType(dt.Rows(0), clsDrNORLELIA_ProjectConfiguration)

                        End Using
                    End Using
                End Using

                cn.Close()
            End Using

        Catch ex_Thread As Threading.ThreadAbortException
            'Don't handle thread aborts.
            Throw
        Catch ex As Exception
            'Add info to exception message, pass it up the chain.
            Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataRow: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Retrieve a data row from the "NORLELIA_ProjectConfiguration" table.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrNORLELIA_ProjectConfiguration

        ' Filters are joined with AND. With no parameters there is no WHERE, and this behaves like
        ' the parameterless overload. For example "@ProviderID" with value 3 gives "WHERE
        ' [ProviderID] = @ProviderID". A DBNull value never matches "=", so a NULL filter finds
        ' nothing.
        GetDataRow = Nothing

        Try
            'Define select command.
            Dim splsLines As New List(Of String)
            Dim strCommandString = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"

            'Add filter for each given field.
            For Each sp In aspParams
                If sp.ParameterName.StartsWith("@") = False Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Trim removes @ from both ends of the name, so the bracketed column name has
                ' none.
                splsLines.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If splsLines.Count > 0 Then strCommandString = strCommandString & " WHERE " & Join(splsLines.ToArray(), " AND ")

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlCommand(strCommandString, cn)
                    cm.CommandTimeout = 15
                    ' This attaches the caller's parameter objects to this command. The same
                    ' objects cannot be added to another command while they still belong to this
                    ' one.
                    cm.Parameters.AddRange(aspParams)

                    'Create data adapter.
                    Using da = New SqlDataAdapter(cm)

                        'Create data table.
                        Using dt As New clsDtNORLELIA_ProjectConfiguration
                            da.Fill(dt)

                            'Check for record.
                            If dt.Rows.Count > 0 Then GetDataRow = CType(dt.Rows(0), clsDrNORLELIA_ProjectConfiguration)

                        End Using
                    End Using
                End Using

                cn.Close()
            End Using

        Catch ex_Thread As Threading.ThreadAbortException
            'Don't handle thread aborts.
            Throw
        Catch ex As Exception
            'Add info to exception message, pass it up the chain.
            Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataRow: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Retrieve a data row from the "NORLELIA_ProjectConfiguration" table.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrNORLELIA_ProjectConfiguration

        ' String values become LIKE patterns, so %, _ and [ ] in them act as wildcards. Other
        ' values, including Nothing and DBNull, are compared with "=".
        GetDataRowLike = Nothing

        Try
            'Define select command.
            Dim splsLines As New List(Of String)
            Dim strCommandString = "SELECT [ID], [ProviderID], [Options], [DBTimeStamp] FROM [NORLELIA_ProjectConfiguration]"

            'Add filter for each given field.
            For Each sp In aspParams
                If sp.ParameterName.StartsWith("@") = False Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                'Strings compare using Like operator:
                If TypeOf sp.Value Is String Then
                    ' To match a literal % or _, the caller has to escape it inside the pattern,
                    ' for example "[%]".
                    splsLines.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    'Non-strings use = operator:
                    splsLines.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If splsLines.Count > 0 Then strCommandString = strCommandString & " WHERE " & Join(splsLines.ToArray(), " AND ")

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlCommand(strCommandString, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.AddRange(aspParams)

                    'Create data adapter.
                    Using da = New SqlDataAdapter(cm)

                        'Create data table.
                        Using dt As New clsDtNORLELIA_ProjectConfiguration
                            ' Only the first matching row is returned. With several matches and no
                            ' ORDER BY, which one it is is not fixed.
                            da.Fill(dt)

                            'Check for record.
                            If dt.Rows.Count > 0 Then GetDataRowLike = CType(dt.Rows(0), clsDrNORLELIA_ProjectConfiguration)

                        End Using
                    End Using
                End Using

                cn.Close()
            End Using

        Catch ex_Thread As Threading.ThreadAbortException
            'Don't handle thread aborts.
            Throw
        Catch ex As Exception
            'Add info to exception message, pass it up the chain.
            Throw New ApplicationException("clsDbNORLELIA_ProjectConfiguration.GetDataRow: Error retrieving data from table ""NORLELIA_ProjectConfiguration"": " & ex.Message, ex)
        End Try

    End Function


End Class
