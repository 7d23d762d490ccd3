' Static data-access routines for the DailySales table. They insert, update and read rows by
' building parameterized SQL and running it with a 15-second command timeout. Insert and Update
' each come in three kinds: ones that open and dispose their own connection from
' Settings.RmsConnectionString, ones that run on a caller's SqlConnection, and ones that also run
' inside the caller's SqlTransaction. Inserts without an explicit ID read the new key back with
' SELECT @@Identity on the same connection. The ParamArray variants turn each parameter's name
' into a column name to build a SET or WHERE clause. Every other failure except a thread abort is
' rethrown as an ApplicationException that names the method and table and keeps the original as
' inner exception.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDailySales

#Region "Insert Record(s)"
    Friend Overloads Shared Function Insert( _
     ByVal dtDate As Date, _
     ByVal intType As Integer, _
     ByVal intTypeID As Integer, _
     ByVal decTotal As Decimal, _
     ByVal intStoreID As Integer) As Integer

        Try
            Dim strSql As String = "INSERT INTO [DailySales] ([Date], [Type], [TypeID], " & _
             "[Total], [StoreID]) VALUES (@Date, @Type, @TypeID, @Total, @StoreID)"

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlCommand(strSql, cn)
                    ' The timeout is in seconds. A statement that runs longer raises a
                    ' SqlException, which reaches the caller wrapped by the general catch below.
                    cm.CommandTimeout = 15

                    cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                    cm.Parameters.Add("@Type", SqlDbType.Int).Value = intType
                    cm.Parameters.Add("@TypeID", SqlDbType.Int).Value = intTypeID
                    ' Money is a fixed-point server type with four decimal places. The Decimal is
                    ' passed as-is, and a value outside money's range fails when the command
                    ' executes.
                    cm.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                    cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

                    cm.ExecuteNonQuery()
                End Using

                ' This query must follow the INSERT on the same connection. If another
                ' identity-generating insert ran on this connection in between, this query would
                ' report that insert's value instead.
                Using cm As New SqlCommand("SELECT @@Identity", cn)
                    cm.CommandTimeout = 15

                    ' The assignment to the function name sets the return value. @@Identity comes
                    ' back as a numeric, and CType narrows it to Integer. If no identity was
                    ' generated, the result is DBNull, CType throws InvalidCastException, and the
                    ' caller receives it as ApplicationException.
                    Insert = CType(cm.ExecuteScalar, Integer)
                End Using

                cn.Close()
            End Using

        Catch tex As Threading.ThreadAbortException
            ' The abort is rethrown unchanged so it is not turned into an ApplicationException.
            ' This clause has to stay before the general Exception clause, which would otherwise
            ' catch the abort first.
            Throw

        Catch ex As Exception
            ' The resulting message reads, for example, clsDbDailySales.Insert: Error inserting
            ' record to table "DailySales": followed by the inner message. The original exception
            ' stays available as InnerException.
            Throw New ApplicationException("clsDbDailySales.Insert: Error inserting record to " & _
             "table ""DailySales"": " & ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Writes a row whose ID the caller supplies, so no identity value is read back. If [ID] is an
    ''' identity column, the server accepts an explicit value only while IDENTITY_INSERT is on for
    ''' the table, and that setting is not made here.
    ''' </summary>
    Friend Overloads Shared Sub Insert( _
     ByVal intID As Integer, _
     ByVal dtDate As Date, _
     ByVal intType As Integer, _
     ByVal intTypeID As Integer, _
     ByVal decTotal As Decimal, _
     ByVal intStoreID As Integer)

        Try
            Dim strSql As String = "INSERT INTO [DailySales] ([ID], [Date], [Type], [TypeID], " & _
                "[Total], [StoreID]) VALUES (@ID, @Date, @Type, @TypeID, @Total, @StoreID)"

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15

                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                    cm.Parameters.Add("@Type", SqlDbType.Int).Value = intType
                    cm.Parameters.Add("@TypeID", SqlDbType.Int).Value = intTypeID
                    cm.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                    cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

                    cm.ExecuteNonQuery()
                End Using

                cn.Close()
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.Insert: Error inserting record to " & _
             "table ""DailySales"": " & ex.Message, ex)

        End Try
    End Sub


    Friend Overloads Shared Function Insert( _
     ByVal scConnection As SqlConnection, _
     ByVal dtDate As Date, _
     ByVal intType As Integer, _
     ByVal intTypeID As Integer, _
     ByVal decTotal As Decimal, _
     ByVal intStoreID As Integer) As Integer

        Try
            Dim strSql As String = "INSERT INTO [DailySales] ([Date], [Type], [TypeID], [Total], " & _
             "[StoreID]) VALUES (@Date, @Type, @TypeID, @Total, @StoreID)"

            Using cm As New SqlCommand(strSql, scConnection)
                cm.CommandTimeout = 15

                cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                cm.Parameters.Add("@Type", SqlDbType.Int).Value = intType
                cm.Parameters.Add("@TypeID", SqlDbType.Int).Value = intTypeID
                cm.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

                cm.ExecuteNonQuery()
            End Using

            ' This runs on scConnection like the INSERT. Using a different connection here would
            ' lose the identity value just generated.
            Using cm As New SqlCommand("SELECT @@Identity", scConnection)
                cm.CommandTimeout = 15

                Insert = CType(cm.ExecuteScalar, Integer)
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.Insert: Error inserting record to " & _
             "table ""DailySales"": " & ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Inserts a row with a caller-chosen ID on the caller's open connection, leaving the
    ''' connection open afterwards.
    ''' </summary>
    Friend Overloads Shared Sub Insert( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer, _
     ByVal dtDate As Date, _
     ByVal intType As Integer, _
     ByVal intTypeID As Integer, _
     ByVal decTotal As Decimal, _
     ByVal intStoreID As Integer)

        Try
            Dim strSql As String = "INSERT INTO [DailySales] ([ID], [Date], [Type], [TypeID], " & _
                "[Total], [StoreID]) VALUES (@ID, @Date, @Type, @TypeID, @Total, @StoreID)"

            Using cm As New SqlCommand(strSql, scConnection)
                cm.CommandTimeout = 15

                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                cm.Parameters.Add("@Type", SqlDbType.Int).Value = intType
                cm.Parameters.Add("@TypeID", SqlDbType.Int).Value = intTypeID
                cm.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

                cm.ExecuteNonQuery()
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.Insert: Error inserting record to " & _
             "table ""DailySales"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Runs the insert inside the caller's transaction. SqlClient rejects a command on a connection
    ''' with a pending local transaction unless the command's Transaction is that transaction, so
    ''' both commands carry stTransaction. Nothing is committed here. If the caller rolls back, the
    ''' returned ID no longer names a stored row.
    ''' </summary>
    Friend Overloads Shared Function Insert( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal dtDate As Date, _
     ByVal intType As Integer, _
     ByVal intTypeID As Integer, _
     ByVal decTotal As Decimal, _
     ByVal intStoreID As Integer) As Integer

        Try
            Dim strSql As String = "INSERT INTO [DailySales] ([Date], [Type], [TypeID], [Total], " & _
             "[StoreID]) VALUES (@Date, @Type, @TypeID, @Total, @StoreID)"

            Using cm As New SqlCommand(strSql, scConnection, stTransaction)
                cm.CommandTimeout = 15

                cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                cm.Parameters.Add("@Type", SqlDbType.Int).Value = intType
                cm.Parameters.Add("@TypeID", SqlDbType.Int).Value = intTypeID
                cm.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

                cm.ExecuteNonQuery()
            End Using

            ' The identity query must be enlisted in the same transaction as the INSERT, or
            ' SqlClient refuses to execute it on this connection.
            Using cm As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                cm.CommandTimeout = 15

                Insert = CType(cm.ExecuteScalar, Integer)
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.Insert: Error inserting record to " & _
             "table ""DailySales"": " & ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Inserts a row with a caller-chosen ID inside the caller's transaction. Commit or rollback is
    ''' left to the caller.
    ''' </summary>
    Friend Overloads Shared Sub Insert( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer, _
     ByVal dtDate As Date, _
     ByVal intType As Integer, _
     ByVal intTypeID As Integer, _
     ByVal decTotal As Decimal, _
     ByVal intStoreID As Integer)

        Try
            Dim strSql As String = "INSERT INTO [DailySales] ([ID], [Date], [Type], [TypeID], " & _
                "[Total], [StoreID]) VALUES (@ID, @Date, @Type, @TypeID, @Total, @StoreID)"

            Using cm As New SqlCommand(strSql, scConnection, stTransaction)
                cm.CommandTimeout = 15

                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                cm.Parameters.Add("@Type", SqlDbType.Int).Value = intType
                cm.Parameters.Add("@TypeID", SqlDbType.Int).Value = intTypeID
                cm.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

                cm.ExecuteNonQuery()
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.Insert: Error inserting record to " & _
             "table ""DailySales"": " & ex.Message, ex)

        End Try
    End Sub

#End Region

#Region "Update Record(s)"
    ''' <summary>
    ''' Overwrites all five data columns of the row whose [ID] equals intID, on a private
    ''' connection. The affected-row count from ExecuteNonQuery is discarded. An ID that matches no
    ''' row therefore changes nothing and raises no error.
    ''' </summary>
    Friend Overloads Shared Sub Update( _
     ByVal intID As Integer, _
     ByVal dtDate As Date, _
     ByVal intType As Integer, _
     ByVal intTypeID As Integer, _
     ByVal decTotal As Decimal, _
     ByVal intStoreID As Integer)

        Try
            Dim strSql As String = "UPDATE [DailySales] SET [Date] = @Date, [Type] = @Type, " & _
             "[TypeID] = @TypeID, [Total] = @Total, [StoreID] = @StoreID WHERE [ID] = @ID"

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15

                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                    cm.Parameters.Add("@Type", SqlDbType.Int).Value = intType
                    cm.Parameters.Add("@TypeID", SqlDbType.Int).Value = intTypeID
                    cm.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                    cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

                    cm.ExecuteNonQuery()
                End Using

                cn.Close()
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.Update: Error updating record " & _
             "in table ""DailySales"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Updates only the columns named by the given parameters, on a private connection. Each
    ''' parameter's name minus its leading @ is used as the column name, and the parameter itself
    ''' supplies the value.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        Dim alSetFields As New List(Of String)

        Try
            For Each p As SqlParameter In aspParams
                ' A name without @ is rejected, because the same text is used both as the SQL
                ' placeholder and as the source of the column name. This exception is raised
                ' inside the Try, so the caller sees it wrapped in ApplicationException.
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                Else
                    ' TrimStart removes every leading @. For example, a parameter named @Total
                    ' with value 12.5 yields the fragment [Total] = @Total.
                    alSetFields.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
                End If
            Next

            ' With parameters @Total and @StoreID, the text becomes UPDATE [DailySales] SET
            ' [Total] = @Total, [StoreID] = @StoreID WHERE [ID] = @ID. With no parameters the SET
            ' list is empty, the server cannot parse the statement, and the error surfaces as
            ' ApplicationException.
            Dim strSql As String = "UPDATE [DailySales] SET " & String.Join(", ", alSetFields.ToArray) & _
             " WHERE [ID] = @ID"

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    ' @ID is added separately because the WHERE clause always refers to it and the
                    ' ParamArray only covers SET columns.
                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's SqlParameter objects themselves are added, so their types,
                    ' sizes and values are used exactly as built by the caller. A SqlParameter can
                    ' belong to only one command's collection at a time.
                    cm.Parameters.AddRange(aspParams)

                    cm.ExecuteNonQuery()
                End Using

                cn.Close()
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.Update: Error updating record " & _
             "in table ""DailySales"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Full-row update on the caller's open connection. The connection is left open, and a missing
    ''' ID updates zero rows without error.
    ''' </summary>
    Friend Overloads Shared Sub Update( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer, _
     ByVal dtDate As Date, _
     ByVal intType As Integer, _
     ByVal intTypeID As Integer, _
     ByVal decTotal As Decimal, _
     ByVal intStoreID As Integer)

        Try
            Dim strSql As String = "UPDATE [DailySales] SET [Date] = @Date, [Type] = @Type, " & _
             "[TypeID] = @TypeID, [Total] = @Total, [StoreID] = @StoreID WHERE [ID] = @ID"

            Using cm As New SqlCommand(strSql, scConnection)
                cm.CommandTimeout = 15

                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                cm.Parameters.Add("@Type", SqlDbType.Int).Value = intType
                cm.Parameters.Add("@TypeID", SqlDbType.Int).Value = intTypeID
                cm.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

                cm.ExecuteNonQuery()
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.Update: Error updating record " & _
             "in table ""DailySales"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Column-selective update on the caller's open connection. It builds the SET list from
    ''' parameter names the same way as the private-connection version.
    ''' </summary>
    Friend Overloads Shared Sub Update( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer, _
     ByVal ParamArray aspParams() As SqlParameter)

        Dim alSetFields As New List(Of String)

        Try
            For Each p As SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                     "Parameter: " & p.ParameterName)
                Else
                    alSetFields.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
                End If
            Next

            ' An empty aspParams leaves SET with nothing after it, so the statement fails on the
            ' server and is wrapped like any other error.
            Dim strSql As String = "UPDATE [DailySales] SET " & String.Join(", ", alSetFields.ToArray) & _
             " WHERE [ID] = @ID"

            Using cm As New SqlCommand(strSql, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.AddRange(aspParams)

                cm.ExecuteNonQuery()
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.Update: Error updating record " & _
             "in table ""DailySales"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Full-row update enlisted in the caller's transaction. The change stays uncommitted until the
    ''' caller commits.
    ''' </summary>
    Friend Overloads Shared Sub Update( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer, _
     ByVal dtDate As Date, _
     ByVal intType As Integer, _
     ByVal intTypeID As Integer, _
     ByVal decTotal As Decimal, _
     ByVal intStoreID As Integer)

        Try
            Dim strSql As String = "UPDATE [DailySales] SET [Date] = @Date, [Type] = @Type, " & _
             "[TypeID] = @TypeID, [Total] = @Total, [StoreID] = @StoreID WHERE [ID] = @ID"

            Using cm As New SqlCommand(strSql, scConnection, stTransaction)
                cm.CommandTimeout = 15

                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                cm.Parameters.Add("@Type", SqlDbType.Int).Value = intType
                cm.Parameters.Add("@TypeID", SqlDbType.Int).Value = intTypeID
                cm.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

                cm.ExecuteNonQuery()
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.Update: Error updating record " & _
             "in table ""DailySales"": " & ex.Message, ex)

        End Try
    End Sub

    Friend Overloads Shared Sub Update( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer, _
     ByVal ParamArray aspParams() As SqlParameter)

        Dim alSetFields As New List(Of String)

        Try
            For Each p As SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                     "Parameter: " & p.ParameterName)
                Else
                    alSetFields.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
                End If
            Next

            Dim strSql As String = "UPDATE [DailySales] SET " & String.Join(", ", alSetFields.ToArray) & _
             " WHERE [ID] = @ID"

            Using cm As New SqlCommand(strSql, scConnection, stTransaction)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.AddRange(aspParams)

                cm.ExecuteNonQuery()
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.Update: Error updating record " & _
             "in table ""DailySales"": " & ex.Message, ex)

        End Try
    End Sub

#End Region

#Region "Get Record(s)"
    ''' <summary>
    ''' Reads every row of DailySales into a clsDtDailySales and returns the first one, or Nothing
    ''' when the table is empty. Nothing is returned in that case because the function's return
    ''' variable is never assigned. With no ORDER BY, the server decides which row comes first.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrDailySales

        Try
            Dim strSql As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], " & _
             "[StoreID] FROM [DailySales]"

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15

                    Using da As New SqlDataAdapter(cm)
                        Using dt As New clsDtDailySales
                            ' Fill opens no connection of its own here because cn is already open.
                            ' It adds one row to dt for each row the query returns.
                            da.Fill(dt)

                            ' DirectCast succeeds only if the rows that clsDtDailySales creates
                            ' are clsDrDailySales instances. Otherwise InvalidCastException is
                            ' thrown and wrapped.
                            If dt.Rows.Count > 0 Then GetDataRow = DirectCast(dt.Rows(0), clsDrDailySales)
                        End Using
                    End Using
                End Using

                cn.Close()
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataRow: Error retrieving data from " & _
             "table ""DailySales"": " & ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Returns the first row whose columns equal all of the given parameter values, or Nothing if
    ''' none match. Each parameter's name without @ is used as the column name, and the conditions
    ''' are combined with AND.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrDailySales

        Try
            Dim alColumns As New List(Of String)

            Dim strSql As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], " & _
                "[StoreID] FROM [DailySales]"

            For Each p As SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                Else
                    ' Trim removes @ from both ends of the name, not only the start. For example,
                    ' @StoreID yields [StoreID] = @StoreID.
                    alColumns.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
                End If
            Next

            ' With @StoreID and @Type, the filter becomes WHERE [StoreID] = @StoreID AND [Type] =
            ' @Type. With no parameters no WHERE is added, and the first row of the whole table is
            ' returned.
            If alColumns.Count > 0 Then strSql &= " WHERE " & Join(alColumns.ToArray, " AND ")

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cm As New SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    ' The caller's parameter objects supply the values for the placeholders that
                    ' were built from their own names, so each placeholder has a matching
                    ' parameter.
                    cm.Parameters.AddRange(aspParams)

                    Using da As New SqlDataAdapter(cm)
                        Using dt As New clsDtDailySales
                            da.Fill(dt)

                            ' Only the first matching row is returned, and any further matches are
                            ' ignored. If nothing matches, the function result stays Nothing.
                            If dt.Rows.Count > 0 Then GetDataRow = DirectCast(dt.Rows(0), clsDrDailySales)
                        End Using
                    End Using
                End Using

                cn.Close()
            End Using

        Catch tex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataRow: Error retrieving data from " & _
             "table ""DailySales"": " & ex.Message, ex)

        End Try
    End Function

#End Region

End Class
