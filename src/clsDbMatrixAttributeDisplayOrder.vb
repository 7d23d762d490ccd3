' Writes rows of the MatrixAttributeDisplayOrder table through parameterised SQL: Insert adds a
' row, and Update changes the row found by its ID. Each operation comes in up to three connection
' modes. It can open and close its own connection from Settings.RmsConnectionString, run on an
' open connection the caller owns, or run on the caller's connection inside the caller's
' transaction; the ParamArray Update has only the first two. Inserts that let the database pick
' the ID read it back with SELECT @@Identity on the same connection, and in the same transaction
' where one is given, because that value is tied to the session that did the insert. Every method
' wraps a failure in an ApplicationException that names the method and the table and keeps the
' original as InnerException, except a ThreadAbortException, which passes through unchanged.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbMatrixAttributeDisplayOrder

#Region " Insert methods "

    ''' <summary>
    ''' Opens its own connection, inserts one row without an ID column so the database assigns the
    ''' key, and returns that key. The identity read must stay inside the same connection's Using
    ''' block, since the connection is gone once the block ends.
    ''' </summary>
    Friend Shared Function Insert(ByVal intItemClassID As Integer, ByVal intDimension As Integer, ByVal strAttribute As String, ByVal strCode As String, ByVal intDisplayOrder As Integer?, ByVal blnInactive As Boolean, ByVal intHQID As Integer) As Integer
        Const strSQL As String = "INSERT INTO [MatrixAttributeDisplayOrder] ([ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID]) VALUES (@ItemClassID, @Dimension, @Attribute, @Code, @DisplayOrder, @Inactive, @HQID)"

        Try
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scUpdate As New SqlCommand(strSQL, scConnection)
                    ' Gives each command 15 seconds instead of the SqlCommand default of 30; a
                    ' slower server raises a timeout that the Catch below wraps.
                    scUpdate.CommandTimeout = 15

                    scUpdate.Parameters.Add("@ItemClassID", SqlDbType.Int).Value = intItemClassID
                    scUpdate.Parameters.Add("@Dimension", SqlDbType.Int).Value = intDimension
                    ' NVarChar is given no size, so SqlClient sizes the parameter from the string
                    ' passed. A Nothing string is passed as is, unlike DisplayOrder below.
                    scUpdate.Parameters.Add("@Attribute", SqlDbType.NVarChar).Value = strAttribute
                    scUpdate.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                    ' A parameter whose Value is Nothing counts as not supplied and makes the
                    ' statement fail, so a missing display order is sent as DBNull.Value to store
                    ' SQL NULL; a value such as 3 is sent as 3.
                    If intDisplayOrder Is Nothing Then
                        scUpdate.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = DBNull.Value
                    Else
                        scUpdate.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = intDisplayOrder
                    End If
                    ' The Boolean goes to a bit column: True is stored as 1 and False as 0.
                    scUpdate.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                    scUpdate.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID

                    ' The rows-affected count is not checked; a failed insert shows up only as an
                    ' exception.
                    scUpdate.ExecuteNonQuery()
                End Using

                ' Now get the ID that was allocated for the new record, and return that.
                Using scIdentity As New SqlCommand("SELECT @@Identity", scConnection)
                    ' This second command runs on the same open connection, so @@Identity reports
                    ' the identity made by the insert just executed in this session.
                    scIdentity.CommandTimeout = 15
                    ' Assigning to the function name sets the return value without leaving, so
                    ' both Using blocks still dispose the command and the connection before the
                    ' caller gets the ID.
                    Insert = CInt(scIdentity.ExecuteScalar)
                End Using

                ' Explicit close before the Using block ends; disposing the connection at End
                ' Using would close it as well.
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unwrapped so callers see the abort itself rather than an
            ' ApplicationException.
            Throw
        Catch ex As Exception
            ' Any other failure becomes, for example, "clsDbMatrixAttributeDisplayOrder.Insert:
            ' Error inserting record to table "MatrixAttributeDisplayOrder": " followed by the
            ' server's message, with the original kept as InnerException. All Insert overloads use
            ' this same text.
            Throw New System.ApplicationException("clsDbMatrixAttributeDisplayOrder.Insert: Error inserting record to table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Inserts a row with an ID chosen by the caller, so there is no identity read and nothing is
    ''' returned. If the table rejects the given ID, the server error arrives wrapped in
    ''' ApplicationException.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intID As Integer, ByVal intItemClassID As Integer, ByVal intDimension As Integer, ByVal strAttribute As String, ByVal strCode As String, ByVal intDisplayOrder As Integer?, ByVal blnInactive As Boolean, ByVal intHQID As Integer)

        Const strSQL As String = "INSERT INTO [MatrixAttributeDisplayOrder] ([ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID]) VALUES (@ID, @ItemClassID, @Dimension, @Attribute, @Code, @DisplayOrder, @Inactive, @HQID)"

        Try
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scUpdate As New SqlCommand(strSQL, scConnection)
                    scUpdate.CommandTimeout = 15

                    ' The caller's ID is written as given; this method does not check whether it
                    ' is already in use.
                    scUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scUpdate.Parameters.Add("@ItemClassID", SqlDbType.Int).Value = intItemClassID
                    scUpdate.Parameters.Add("@Dimension", SqlDbType.Int).Value = intDimension
                    scUpdate.Parameters.Add("@Attribute", SqlDbType.NVarChar).Value = strAttribute
                    scUpdate.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                    If intDisplayOrder Is Nothing Then
                        scUpdate.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = DBNull.Value
                    Else
                        scUpdate.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = intDisplayOrder
                    End If
                    scUpdate.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                    scUpdate.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID

                    scUpdate.ExecuteNonQuery()
                End Using

                ' The connection is closed here after the single insert; no key is read back
                ' because the caller already knows it.
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMatrixAttributeDisplayOrder.Insert: Error inserting record to table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the caller's connection, which must already be open. The connection is never opened,
    ''' closed or disposed here, so the caller keeps ownership and can batch several calls on it.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal intItemClassID As Integer, ByVal intDimension As Integer, ByVal strAttribute As String, ByVal strCode As String, ByVal intDisplayOrder As Integer?, ByVal blnInactive As Boolean, ByVal intHQID As Integer) As Integer
        Const strSQL As String = "INSERT INTO [MatrixAttributeDisplayOrder] ([ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID]) VALUES (@ItemClassID, @Dimension, @Attribute, @Code, @DisplayOrder, @Inactive, @HQID)"

        Try
            ' Only the command is disposed at End Using; scConnection stays open for the identity
            ' query and for the caller.
            Using scUpdate As New SqlCommand(strSQL, scConnection)
                scUpdate.CommandTimeout = 15

                scUpdate.Parameters.Add("@ItemClassID", SqlDbType.Int).Value = intItemClassID
                scUpdate.Parameters.Add("@Dimension", SqlDbType.Int).Value = intDimension
                scUpdate.Parameters.Add("@Attribute", SqlDbType.NVarChar).Value = strAttribute
                scUpdate.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                If intDisplayOrder Is Nothing Then
                    scUpdate.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = intDisplayOrder
                End If
                scUpdate.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                scUpdate.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID

                scUpdate.ExecuteNonQuery()
            End Using

            ' Now get the ID that was allocated for the new record, and return that.
            Using scIdentity As New SqlCommand("SELECT @@Identity", scConnection)
                ' The identity is read on the caller's connection, the session that did the
                ' insert, so @@Identity refers to this row.
                scIdentity.CommandTimeout = 15
                ' Returning inside the Using block still disposes the command before control
                ' leaves.
                Return CInt(scIdentity.ExecuteScalar)
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMatrixAttributeDisplayOrder.Insert: Error inserting record to table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Inserts with a caller-chosen ID on the caller's open connection, with no return value and no
    ''' change to the connection's state.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intItemClassID As Integer, ByVal intDimension As Integer, ByVal strAttribute As String, ByVal strCode As String, ByVal intDisplayOrder As Integer?, ByVal blnInactive As Boolean, ByVal intHQID As Integer)

        Const strSQL As String = "INSERT INTO [MatrixAttributeDisplayOrder] ([ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID]) VALUES (@ID, @ItemClassID, @Dimension, @Attribute, @Code, @DisplayOrder, @Inactive, @HQID)"

        Try
            Using scUpdate As New SqlCommand(strSQL, scConnection)
                scUpdate.CommandTimeout = 15

                scUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scUpdate.Parameters.Add("@ItemClassID", SqlDbType.Int).Value = intItemClassID
                scUpdate.Parameters.Add("@Dimension", SqlDbType.Int).Value = intDimension
                scUpdate.Parameters.Add("@Attribute", SqlDbType.NVarChar).Value = strAttribute
                scUpdate.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                If intDisplayOrder Is Nothing Then
                    scUpdate.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = intDisplayOrder
                End If
                scUpdate.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                scUpdate.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID

                ' Nothing follows the insert; the connection stays open for the caller.
                scUpdate.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMatrixAttributeDisplayOrder.Insert: Error inserting record to table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Both the insert and the identity read are enlisted in stTransaction. SqlClient refuses to
    ''' run a command on a connection with a pending local transaction unless the command carries
    ''' that transaction. The returned ID is known before commit, but the row stays only if the
    ''' caller commits.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intItemClassID As Integer, ByVal intDimension As Integer, ByVal strAttribute As String, ByVal strCode As String, ByVal intDisplayOrder As Integer?, ByVal blnInactive As Boolean, ByVal intHQID As Integer) As Integer
        Const strSQL As String = "INSERT INTO [MatrixAttributeDisplayOrder] ([ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID]) VALUES (@ItemClassID, @Dimension, @Attribute, @Code, @DisplayOrder, @Inactive, @HQID)"

        Try
            ' The three-argument constructor binds the command to the caller's transaction.
            Using scUpdate As New SqlCommand(strSQL, scConnection, stTransaction)
                scUpdate.CommandTimeout = 15

                scUpdate.Parameters.Add("@ItemClassID", SqlDbType.Int).Value = intItemClassID
                scUpdate.Parameters.Add("@Dimension", SqlDbType.Int).Value = intDimension
                scUpdate.Parameters.Add("@Attribute", SqlDbType.NVarChar).Value = strAttribute
                scUpdate.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                If intDisplayOrder Is Nothing Then
                    scUpdate.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = intDisplayOrder
                End If
                scUpdate.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                scUpdate.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID

                scUpdate.ExecuteNonQuery()
            End Using

            ' Now get the ID that was allocated for the new record, and return that.
            Using scIdentity As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' The identity read is enlisted in the same transaction, so it runs in the session
                ' and transaction that made the row.
                scIdentity.CommandTimeout = 15
                Return CInt(scIdentity.ExecuteScalar)
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMatrixAttributeDisplayOrder.Insert: Error inserting record to table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Inserts a caller-chosen ID inside the caller's transaction; commit or rollback remains the
    ''' caller's job.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal intItemClassID As Integer, ByVal intDimension As Integer, ByVal strAttribute As String, ByVal strCode As String, ByVal intDisplayOrder As Integer?, ByVal blnInactive As Boolean, ByVal intHQID As Integer)

        Const strSQL As String = "INSERT INTO [MatrixAttributeDisplayOrder] ([ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID]) VALUES (@ID, @ItemClassID, @Dimension, @Attribute, @Code, @DisplayOrder, @Inactive, @HQID)"

        Try
            ' The command joins stTransaction so that it can run on a connection with an open
            ' transaction.
            Using scUpdate As New SqlCommand(strSQL, scConnection, stTransaction)
                scUpdate.CommandTimeout = 15

                scUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scUpdate.Parameters.Add("@ItemClassID", SqlDbType.Int).Value = intItemClassID
                scUpdate.Parameters.Add("@Dimension", SqlDbType.Int).Value = intDimension
                scUpdate.Parameters.Add("@Attribute", SqlDbType.NVarChar).Value = strAttribute
                scUpdate.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                If intDisplayOrder Is Nothing Then
                    scUpdate.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = intDisplayOrder
                End If
                scUpdate.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                scUpdate.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID

                ' The row becomes permanent only when the caller commits stTransaction.
                scUpdate.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMatrixAttributeDisplayOrder.Insert: Error inserting record to table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Sub

#End Region

#Region " Update methods "

    ''' <summary>
    ''' Overwrites every data column of the row with the given ID, using its own connection. Callers
    ''' must pass the current values for fields they do not mean to change.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal intItemClassID As Integer, ByVal intDimension As Integer, ByVal strAttribute As String, ByVal strCode As String, ByVal intDisplayOrder As Integer?, ByVal blnInactive As Boolean, ByVal intHQID As Integer)

        Const strSQL As String = "UPDATE [MatrixAttributeDisplayOrder] SET [ItemClassID] = @ItemClassID, [Dimension] = @Dimension, [Attribute] = @Attribute, [Code] = @Code, [DisplayOrder] = @DisplayOrder, [Inactive] = @Inactive, [HQID] = @HQID WHERE [ID] = @ID"

        Try
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scUpdate As New SqlCommand(strSQL, scConnection)
                    scUpdate.CommandTimeout = 15

                    ' @ID is used only in the WHERE clause, so this method never changes a row's
                    ' ID.
                    scUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scUpdate.Parameters.Add("@ItemClassID", SqlDbType.Int).Value = intItemClassID
                    scUpdate.Parameters.Add("@Dimension", SqlDbType.Int).Value = intDimension
                    scUpdate.Parameters.Add("@Attribute", SqlDbType.NVarChar).Value = strAttribute
                    scUpdate.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                    If intDisplayOrder Is Nothing Then
                        scUpdate.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = DBNull.Value
                    Else
                        scUpdate.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = intDisplayOrder
                    End If
                    scUpdate.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                    scUpdate.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID

                    ' The affected-row count is ignored, so an ID that matches no row updates
                    ' nothing and raises no error.
                    scUpdate.ExecuteNonQuery()
                End Using
                ' Explicit close before disposal; End Using would close the connection anyway.
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMatrixAttributeDisplayOrder.Update: Error updating record in table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Sub ' Update

    ''' <summary>
    ''' Updates only the columns named by the given parameters, using its own connection. Each
    ''' parameter name, minus its leading '@', must be a column name, and the caller sets each
    ''' parameter's type and value.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ParamArray aspParams() As SqlParameter)

        ' Collects one "[Column] = @Column" fragment per parameter to form the SET list.
        Dim lst As New List(Of String)

        Try
            For Each sp As SqlParameter In aspParams
                ' This check throws inside the Try block, so the generic Catch wraps it again. The
                ' caller then sees, for example, "clsDbMatrixAttributeDisplayOrder.Update: Error
                ' updating record in table "MatrixAttributeDisplayOrder": Parameter name missing
                ' leading '@'. Parameter: Code".
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                Else
                    ' The column name is the parameter name with its leading '@' characters
                    ' trimmed, so "@DisplayOrder" yields "[DisplayOrder] = @DisplayOrder".
                    lst.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            ' For example, parameters @Code and @Inactive produce "UPDATE
            ' [MatrixAttributeDisplayOrder] SET [Code] = @Code, [Inactive] = @Inactive WHERE [ID]
            ' = @ID". With no parameters the SET list is empty, and the server's syntax error
            ' comes back wrapped.
            Dim strSQL As String = "UPDATE [MatrixAttributeDisplayOrder] SET " & String.Join(", ", lst.ToArray()) & " WHERE [ID] = @ID"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scUpdate As New SqlCommand(strSQL, scConnection)
                    scUpdate.CommandTimeout = 15

                    ' @ID is added here, so aspParams must not also contain a parameter named @ID.
                    scUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' AddRange adds the caller's SqlParameter objects themselves, not copies. A
                    ' SqlParameter can belong to only one collection, so each call needs fresh
                    ' parameter objects.
                    scUpdate.Parameters.AddRange(aspParams)

                    scUpdate.ExecuteNonQuery()
                End Using
                ' As with the fixed-column Update, a missing ID updates nothing and raises no
                ' error.
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMatrixAttributeDisplayOrder.Update: Error updating record in table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Sub ' Update

    ''' <summary>
    ''' Full-row update on the caller's open connection. The connection is left open and its
    ''' ownership stays with the caller.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intItemClassID As Integer, ByVal intDimension As Integer, ByVal strAttribute As String, ByVal strCode As String, ByVal intDisplayOrder As Integer?, ByVal blnInactive As Boolean, ByVal intHQID As Integer)

        Const strSQL As String = "UPDATE [MatrixAttributeDisplayOrder] SET [ItemClassID] = @ItemClassID, [Dimension] = @Dimension, [Attribute] = @Attribute, [Code] = @Code, [DisplayOrder] = @DisplayOrder, [Inactive] = @Inactive, [HQID] = @HQID WHERE [ID] = @ID"

        Try
            Using scUpdate As New SqlCommand(strSQL, scConnection)
                scUpdate.CommandTimeout = 15

                scUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scUpdate.Parameters.Add("@ItemClassID", SqlDbType.Int).Value = intItemClassID
                scUpdate.Parameters.Add("@Dimension", SqlDbType.Int).Value = intDimension
                scUpdate.Parameters.Add("@Attribute", SqlDbType.NVarChar).Value = strAttribute
                scUpdate.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                If intDisplayOrder Is Nothing Then
                    scUpdate.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = intDisplayOrder
                End If
                scUpdate.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                scUpdate.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID

                ' The rows-affected result is discarded here too, so an unknown ID passes
                ' silently.
                scUpdate.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMatrixAttributeDisplayOrder.Update: Error updating record in table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Sub ' Update

    ''' <summary>
    ''' Partial update on the caller's open connection. This overload sets no transaction on the
    ''' command, so it cannot run on a connection that has a pending local transaction.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ParamArray aspParams() As SqlParameter)

        Dim lst As New List(Of String)

        Try
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                Else
                    lst.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            ' Builds the SET list the same way as the own-connection overload, from the parameters
            ' checked in the loop above.
            Dim strSQL As String = "UPDATE [MatrixAttributeDisplayOrder] SET " & String.Join(", ", lst.ToArray()) & " WHERE [ID] = @ID"

            Using scUpdate As New SqlCommand(strSQL, scConnection)
                scUpdate.CommandTimeout = 15

                scUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The caller's parameter objects become part of this command's collection, so they
                ' cannot be added to another command afterwards.
                scUpdate.Parameters.AddRange(aspParams)

                scUpdate.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wrapped with the same message prefix as the other Update overloads; the original
            ' exception is the InnerException.
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.Update: Error updating record in table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Sub ' Update

    ''' <summary>
    ''' Full-row update enlisted in the caller's transaction. The change is visible to other
    ''' sessions only after the caller commits, and it is undone if the caller rolls back.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal intItemClassID As Integer, ByVal intDimension As Integer, ByVal strAttribute As String, ByVal strCode As String, ByVal intDisplayOrder As Integer?, ByVal blnInactive As Boolean, ByVal intHQID As Integer)

        Const strSQL As String = "UPDATE [MatrixAttributeDisplayOrder] SET [ItemClassID] = @ItemClassID, [Dimension] = @Dimension, [Attribute] = @Attribute, [Code] = @Code, [DisplayOrder] = @DisplayOrder, [Inactive] = @Inactive, [HQID] = @HQID WHERE [ID] = @ID"

        Try
            ' Passing stTransaction is required because the connection has a pending transaction;
            ' without it SqlClient throws before sending the statement.
            Using scUpdate As New SqlCommand(strSQL, scConnection, stTransaction)
                scUpdate.CommandTimeout = 15

                scUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scUpdate.Parameters.Add("@ItemClassID", SqlDbType.Int).Value = intItemClassID
                scUpdate.Parameters.Add("@Dimension", SqlDbType.Int).Value = intDimension
                scUpdate.Parameters.Add("@Attribute", SqlDbType.NVarChar).Value = strAttribute
                scUpdate.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                If intDisplayOrder Is Nothing Then
                    scUpdate.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = DBNull.Value
                Else
                    scUpdate.Parameters.Add("@DisplayOrder", SqlDbType.Int).Value = intDisplayOrder
                End If
                scUpdate.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                scUpdate.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID

                ' As in the other Update overloads, zero matched rows is not treated as an error.
                scUpdate.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbMatrixAttributeDisplayOrder.Update: Error updating record in table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Sub ' Update

#End Region

End Class
