Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbReasonCode

#Region "INSERT"

    ''' <summary>
    ''' Inserts a new record synchronously and returns its ID.
    ''' </summary>
    ''' <param name="intHQID">Value for the table's [HQID] column.</param>
    ''' <param name="strCode">Value for the table's [Code] column.</param>
    ''' <param name="strDescription">Value for the table's [Description] column.</param>
    ''' <param name="intType">Value for the table's [Type] column.</param>
    ''' <param name="dtStartDate">Value for the table's [StartDate] column.</param>
    ''' <param name="dtEndDate">Value for the table's [EndDate] column.</param>
    ''' <returns>Value of the record's [ID] column.</returns>
    ''' <exception cref="System.ApplicationException">If the insert wasn't successful.</exception>
    Friend Shared Function Insert(ByVal intHQID As Integer, ByVal strCode As String,
     ByVal strDescription As String, ByVal intType As Integer, ByVal dtStartDate As Date?, ByVal dtEndDate As Date?) As Integer

        ' Both commands share one connection so that @@Identity refers to this insert. The
        ' returned value is the new row's [ID].
        Try

            'create the query (@@Identity or Scope_Identity() is better than Ident_Current('tablename') on tables with a trigger on insert)
            Dim strSql As String = "INSERT INTO [ReasonCode] ([HQID], [Code], [Description], [Type], [StartDate], [EndDate]) VALUES (@HQID, @Code, @Description, @Type, @StartDate, @EndDate)"

            'create the database objects and run the insert
            Using scConn As New SqlConnection(Settings.RmsConnectionString)
                ' Opened once for both commands. If either command throws, the Using block still
                ' closes and disposes the connection.
                scConn.Open()

                'insert the new row
                Using scCmd As New SqlCommand(strSql, scConn)

                    'allow 15 seconds for the insert
                    scCmd.CommandTimeout = 15

                    'add the parameters
                    scCmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    ' strCode and strDescription must not be Nothing. A parameter whose Value is
                    ' Nothing counts as not supplied, and SQL Server rejects the command. With no
                    ' size given, NVarChar takes its size from the value's length.
                    scCmd.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                    scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    scCmd.Parameters.Add("@Type", SqlDbType.Int).Value = intType

                    ' Both branches add @StartDate, so the parameter always exists and a Date?
                    ' without a value stores NULL. The underscore joins the Else to this
                    ' single-line If.
                    If (Not dtStartDate.HasValue) Then scCmd.Parameters.Add("@StartDate", SqlDbType.DateTime).Value = DBNull.Value _
                    Else scCmd.Parameters.Add("@StartDate", SqlDbType.DateTime).Value = dtStartDate

                    ' As with @StartDate, an empty Date? is sent as DBNull.Value so [EndDate]
                    ' becomes NULL rather than being left out.
                    If (Not dtEndDate.HasValue) Then scCmd.Parameters.Add("@EndDate", SqlDbType.DateTime).Value = DBNull.Value _
                    Else scCmd.Parameters.Add("@EndDate", SqlDbType.DateTime).Value = dtEndDate

                    'execute the query
                    scCmd.ExecuteNonQuery()
                End Using

                'get new identity value
                Using scCmd As New SqlCommand("SELECT @@Identity", scConn)
                    ' @@Identity holds the last identity value made in this session in any scope,
                    ' including one made by a trigger that inserts into another table. It must run
                    ' on the same connection right after the insert. A new connection would be a
                    ' new session and would not see this row's value.
                    scCmd.CommandTimeout = 15
                    'no need for "clsMisc.NullsafeCInt" on an Insert's Select @@Identity ...
                    Insert = CInt(scCmd.ExecuteScalar)
                End Using

                ' The Using block would close the connection anyway. This Close only covers the
                ' normal path.
                scConn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' ThreadAbortException is rethrown as itself so callers see the abort, not an
            ' ApplicationException wrapping it.
            Throw
        Catch ex As Exception
            ' Every other failure is turned into ApplicationException: a timeout, a constraint
            ' error, a closed connection, or a bad CInt. The original stays in InnerException, and
            ' its message is repeated after the method name.
            Throw New System.ApplicationException("clsDbReasonCode.Insert: Error inserting record to table ""ReasonCode"": " _
             & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Inserts a new record synchronously (without returning its value).
    ''' </summary>
    ''' <param name="intID">Value for the table's [ID] column.</param>
    ''' <param name="intHQID">Value for the table's [HQID] column.</param>
    ''' <param name="strCode">Value for the table's [Code] column.</param>
    ''' <param name="strDescription">Value for the table's [Description] column.</param>
    ''' <param name="intType">Value for the table's [Type] column.</param>
    ''' <param name="dtStartDate">Value for the table's [StartDate] column.</param>
    ''' <param name="dtEndDate">Value for the table's [EndDate] column.</param>
    ''' <exception cref="System.ApplicationException">If the insert wasn't successful.</exception>
    Friend Shared Sub Insert(ByVal intID As Integer, ByVal intHQID As Integer, ByVal strCode As String,
     ByVal strDescription As String, ByVal intType As Integer, ByVal dtStartDate As Date?, ByVal dtEndDate As Date?)

        ' The caller supplies [ID] and no identity value is read back. Nothing here checks whether
        ' intID already exists, so the database decides what a repeated ID does.
        Try

            'create the query (@@Identity or Scope_Identity() is better than Ident_Current('tablename') on tables with a trigger on insert)
            Dim strSql As String = "INSERT INTO [ReasonCode] ([ID], [HQID], [Code], [Description], [Type], [StartDate], [EndDate]) VALUES (@ID, @HQID, @Code, @Description, @Type, @StartDate, @EndDate)"

            'create the database objects and run the insert
            Using scConn As New SqlConnection(Settings.RmsConnectionString)
                ' This overload uses its own connection, so the row is committed at once and no
                ' caller transaction can roll it back.
                scConn.Open()

                'insert the new row
                Using scCmd As New SqlCommand(strSql, scConn)

                    'allow 15 seconds for the insert
                    scCmd.CommandTimeout = 15

                    'add the parameters
                    scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' [HQID] takes any Integer. No range is checked here.
                    scCmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    scCmd.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                    scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    scCmd.Parameters.Add("@Type", SqlDbType.Int).Value = intType

                    If (Not dtStartDate.HasValue) Then scCmd.Parameters.Add("@StartDate", SqlDbType.DateTime).Value = DBNull.Value _
                    Else scCmd.Parameters.Add("@StartDate", SqlDbType.DateTime).Value = dtStartDate

                    If (Not dtEndDate.HasValue) Then scCmd.Parameters.Add("@EndDate", SqlDbType.DateTime).Value = DBNull.Value _
                    Else scCmd.Parameters.Add("@EndDate", SqlDbType.DateTime).Value = dtEndDate

                    'execute the query
                    scCmd.ExecuteNonQuery()
                End Using

                ' On an error, End Using closes the connection instead of this line.
                scConn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbReasonCode.Insert: Error inserting record to table ""ReasonCode"": " _
             & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Inserts a new record synchronously and returns its ID.
    ''' </summary>
    ''' <param name="scConnection">Conection to use.</param>
    ''' <param name="intHQID">Value for the table's [HQID] column.</param>
    ''' <param name="strCode">Value for the table's [Code] column.</param>
    ''' <param name="strDescription">Value for the table's [Description] column.</param>
    ''' <param name="intType">Value for the table's [Type] column.</param>
    ''' <param name="dtStartDate">Value for the table's [StartDate] column.</param>
    ''' <param name="dtEndDate">Value for the table's [EndDate] column.</param>
    ''' <returns>Value of the record's [ID] column.</returns>
    ''' <exception cref="System.ApplicationException">If the insert wasn't successful.</exception>
    '''<remarks>Uses the already connected connection and exclusively in the current transaction.</remarks>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal intHQID As Integer, ByVal strCode As String,
     ByVal strDescription As String, ByVal intType As Integer, ByVal dtStartDate As Date?, ByVal dtEndDate As Date?) As Integer

        ' The caller owns scConnection: it must already be open, and this method neither opens nor
        ' closes it. If the connection has a pending SqlTransaction, ADO.NET refuses commands that
        ' don't name it, so use the overload taking stTransaction.
        Try

            'create the query (@@Identity or Scope_Identity() is better than Ident_Current('tablename') on tables with a trigger on insert)
            Dim strSql As String = "INSERT INTO [ReasonCode] ([HQID], [Code], [Description], [Type], [StartDate], [EndDate]) VALUES (@HQID, @Code, @Description, @Type, @StartDate, @EndDate)"

            'insert the new row
            Using scCmd As New SqlCommand(strSql, scConnection)

                'allow 15 seconds for the insert
                scCmd.CommandTimeout = 15

                'add the parameters
                scCmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCmd.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCmd.Parameters.Add("@Type", SqlDbType.Int).Value = intType

                If (Not dtStartDate.HasValue) Then scCmd.Parameters.Add("@StartDate", SqlDbType.DateTime).Value = DBNull.Value _
                Else scCmd.Parameters.Add("@StartDate", SqlDbType.DateTime).Value = dtStartDate

                If (Not dtEndDate.HasValue) Then scCmd.Parameters.Add("@EndDate", SqlDbType.DateTime).Value = DBNull.Value _
                Else scCmd.Parameters.Add("@EndDate", SqlDbType.DateTime).Value = dtEndDate

                'execute the query
                scCmd.ExecuteNonQuery()
            End Using

            'get new identity value
            Using scCmd As New SqlCommand("SELECT @@Identity", scConnection)
                ' This runs on the caller's connection for the same reason as the insert. Any
                ' other insert on this connection between the two commands would change what
                ' @@Identity returns.
                scCmd.CommandTimeout = 15
                'no need for "clsMisc.NullsafeCInt" on an Insert's Select @@Identity ...
                Insert = CInt(scCmd.ExecuteScalar)
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbReasonCode.Insert: Error inserting record to table ""ReasonCode"": " _
             & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Inserts a new record synchronously (without returning its value).
    ''' </summary>
    ''' <param name="scConnection">Conection to use.</param>
    ''' <param name="intID">Value for the table's [ID] column.</param>
    ''' <param name="intHQID">Value for the table's [HQID] column.</param>
    ''' <param name="strCode">Value for the table's [Code] column.</param>
    ''' <param name="strDescription">Value for the table's [Description] column.</param>
    ''' <param name="intType">Value for the table's [Type] column.</param>
    ''' <param name="dtStartDate">Value for the table's [StartDate] column.</param>
    ''' <param name="dtEndDate">Value for the table's [EndDate] column.</param>
    ''' <exception cref="System.ApplicationException">If the insert wasn't successful.</exception>
    '''<remarks>Uses the already connected connection and exclusively in the current transaction.</remarks>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intHQID As Integer,
     ByVal strCode As String, ByVal strDescription As String, ByVal intType As Integer, ByVal dtStartDate As Date?,
     ByVal dtEndDate As Date?)

        ' The caller owns the open connection and no transaction is named. A pending transaction
        ' on scConnection makes the insert throw, and that error ends in ApplicationException.
        Try

            'create the query (@@Identity or Scope_Identity() is better than Ident_Current('tablename') on tables with a trigger on insert)
            Dim strSql As String = "INSERT INTO [ReasonCode] ([ID], [HQID], [Code], [Description], [Type], [StartDate], [EndDate]) VALUES (@ID, @HQID, @Code, @Description, @Type, @StartDate, @EndDate)"

            'insert the new row
            Using scCmd As New SqlCommand(strSql, scConnection)

                'allow 15 seconds for the insert
                scCmd.CommandTimeout = 15

                'add the parameters
                scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCmd.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCmd.Parameters.Add("@Type", SqlDbType.Int).Value = intType

                If (Not dtStartDate.HasValue) Then scCmd.Parameters.Add("@StartDate", SqlDbType.DateTime).Value = DBNull.Value _
                Else scCmd.Parameters.Add("@StartDate", SqlDbType.DateTime).Value = dtStartDate

                If (Not dtEndDate.HasValue) Then scCmd.Parameters.Add("@EndDate", SqlDbType.DateTime).Value = DBNull.Value _
                Else scCmd.Parameters.Add("@EndDate", SqlDbType.DateTime).Value = dtEndDate

                'execute the query
                scCmd.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbReasonCode.Insert: Error inserting record to table ""ReasonCode"": " _
             & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Inserts a new record synchronously and returns its ID.
    ''' </summary>
    ''' <param name="scConnection">Conection to use.</param>
    ''' <param name="stTransaction">Transaction object to use, or null/Nothing for none.</param>
    ''' <param name="intHQID">Value for the table's [HQID] column.</param>
    ''' <param name="strCode">Value for the table's [Code] column.</param>
    ''' <param name="strDescription">Value for the table's [Description] column.</param>
    ''' <param name="intType">Value for the table's [Type] column.</param>
    ''' <param name="dtStartDate">Value for the table's [StartDate] column.</param>
    ''' <param name="dtEndDate">Value for the table's [EndDate] column.</param>
    ''' <returns>Value of the record's [ID] column.</returns>
    ''' <exception cref="System.ApplicationException">If the insert wasn't successful.</exception>
    '''<remarks>Uses the already connected connection and already begun transaction.</remarks>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction,
     ByVal intHQID As Integer, ByVal strCode As String, ByVal strDescription As String, ByVal intType As Integer,
     ByVal dtStartDate As Date?, ByVal dtEndDate As Date?) As Integer

        ' Both the insert and the identity select use stTransaction, which must belong to
        ' scConnection. If the caller rolls back, the row is gone but the returned ID has already
        ' been handed out.
        Try

            'create the query (@@Identity or Scope_Identity() is better than Ident_Current('tablename') on tables with a trigger on insert)
            Dim strSql As String = "INSERT INTO [ReasonCode] ([HQID], [Code], [Description], [Type], [StartDate], [EndDate]) VALUES (@HQID, @Code, @Description, @Type, @StartDate, @EndDate)"

            'insert the new row
            Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)

                'allow 15 seconds for the insert
                scCmd.CommandTimeout = 15

                'add the parameters
                scCmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCmd.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCmd.Parameters.Add("@Type", SqlDbType.Int).Value = intType

                If (Not dtStartDate.HasValue) Then scCmd.Parameters.Add("@StartDate", SqlDbType.DateTime).Value = DBNull.Value _
                Else scCmd.Parameters.Add("@StartDate", SqlDbType.DateTime).Value = dtStartDate

                If (Not dtEndDate.HasValue) Then scCmd.Parameters.Add("@EndDate", SqlDbType.DateTime).Value = DBNull.Value _
                Else scCmd.Parameters.Add("@EndDate", SqlDbType.DateTime).Value = dtEndDate

                'execute the query
                scCmd.ExecuteNonQuery()
            End Using

            'get new identity value
            Using scCmd As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' This select also carries stTransaction. While a local transaction is pending,
                ' ADO.NET refuses to run a command on that connection unless it names the
                ' transaction.
                scCmd.CommandTimeout = 15
                'no need for "clsMisc.NullsafeCInt" on an Insert's Select @@Identity ...
                Insert = CInt(scCmd.ExecuteScalar)
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbReasonCode.Insert: Error inserting record to table ""ReasonCode"": " _
             & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Inserts a new record synchronously (without returning its value).
    ''' </summary>
    ''' <param name="scConnection">Conection to use.</param>
    ''' <param name="stTransaction">Transaction object to use, or null/Nothing for none.</param>
    ''' <param name="intID">Value for the table's [ID] column.</param>
    ''' <param name="intHQID">Value for the table's [HQID] column.</param>
    ''' <param name="strCode">Value for the table's [Code] column.</param>
    ''' <param name="strDescription">Value for the table's [Description] column.</param>
    ''' <param name="intType">Value for the table's [Type] column.</param>
    ''' <param name="dtStartDate">Value for the table's [StartDate] column.</param>
    ''' <param name="dtEndDate">Value for the table's [EndDate] column.</param>
    ''' <exception cref="System.ApplicationException">If the insert wasn't successful.</exception>
    '''<remarks>Uses the already connected connection and already begun transaction.</remarks>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction,
     ByVal intID As Integer, ByVal intHQID As Integer, ByVal strCode As String, ByVal strDescription As String,
     ByVal intType As Integer, ByVal dtStartDate As Date?, ByVal dtEndDate As Date?)

        ' The row is written in the caller's transaction, so it becomes permanent only if the
        ' caller commits. The ID comes from the caller, and no identity value is read.
        Try

            'create the query (@@Identity or Scope_Identity() is better than Ident_Current('tablename') on tables with a trigger on insert)
            Dim strSql As String = "INSERT INTO [ReasonCode] ([ID], [HQID], [Code], [Description], [Type], [StartDate], [EndDate]) VALUES (@ID, @HQID, @Code, @Description, @Type, @StartDate, @EndDate)"

            'insert the new row
            Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)

                'allow 15 seconds for the insert
                scCmd.CommandTimeout = 15

                'add the parameters
                scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCmd.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCmd.Parameters.Add("@Type", SqlDbType.Int).Value = intType

                If (Not dtStartDate.HasValue) Then scCmd.Parameters.Add("@StartDate", SqlDbType.DateTime).Value = DBNull.Value _
                Else scCmd.Parameters.Add("@StartDate", SqlDbType.DateTime).Value = dtStartDate

                If (Not dtEndDate.HasValue) Then scCmd.Parameters.Add("@EndDate", SqlDbType.DateTime).Value = DBNull.Value _
                Else scCmd.Parameters.Add("@EndDate", SqlDbType.DateTime).Value = dtEndDate

                'execute the query
                scCmd.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbReasonCode.Insert: Error inserting record to table ""ReasonCode"": " _
             & ex.Message, ex)
        End Try

    End Sub

#End Region

#Region "UPDATE"

    ''' <summary>
    ''' Updates records synchronously.
    ''' </summary>
    ''' <param name="intID">Identifies the record(s) to update.</param>
    ''' <param name="intHQID">Value for the table's [HQID] column.</param>
    ''' <param name="strCode">Value for the table's [Code] column.</param>
    ''' <param name="strDescription">Value for the table's [Description] column.</param>
    ''' <param name="intType">Value for the table's [Type] column.</param>
    ''' <param name="dtStartDate">Value for the table's [StartDate] column.</param>
    ''' <param name="dtEndDate">Value for the table's [EndDate] column.</param>
    ''' <exception cref="System.ApplicationException">If the update wasn't successful.</exception>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal intHQID As Integer, ByVal strCode As String, ByVal strDescription As String,
     ByVal intType As Integer, ByVal dtStartDate As Date?, ByVal dtEndDate As Date?)

        ' The ExecuteNonQuery row count is ignored, so an intID that matches no row changes
        ' nothing and raises no error. Every column is overwritten, and an empty Date? sets the
        ' column to NULL.
        Try

            'create the query
            Dim strSql As String = "UPDATE [ReasonCode] SET [HQID] = @HQID, [Code] = @Code, [Description] = @Description, [Type] = @Type, [StartDate] = @StartDate, [EndDate] = @EndDate WHERE [ID] = @ID"

            'create the database objects and run the update
            Using scConn As New SqlConnection(Settings.RmsConnectionString)
                ' The connection lives only for this one update, which commits on its own.
                scConn.Open()

                'update the record
                Using scCmd As New SqlCommand(strSql, scConn)

                    'allow 15 seconds for the update
                    scCmd.CommandTimeout = 15

                    'add the parameters
                    scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    scCmd.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                    scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    scCmd.Parameters.Add("@Type", SqlDbType.Int).Value = intType

                    If (Not dtStartDate.HasValue) Then scCmd.Parameters.Add("@StartDate", SqlDbType.DateTime).Value = DBNull.Value _
                    Else scCmd.Parameters.Add("@StartDate", SqlDbType.DateTime).Value = dtStartDate

                    If (Not dtEndDate.HasValue) Then scCmd.Parameters.Add("@EndDate", SqlDbType.DateTime).Value = DBNull.Value _
                    Else scCmd.Parameters.Add("@EndDate", SqlDbType.DateTime).Value = dtEndDate

                    'execute the query
                    scCmd.ExecuteNonQuery()
                End Using

                scConn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' ThreadAbortException passes through unwrapped, as in the insert methods.
            Throw
        Catch ex As Exception
            ' The message names the method and table, and the original error stays in
            ' InnerException.
            Throw New System.ApplicationException("clsDbReasonCode.Update: Error updating record in table ""ReasonCode"": " _
             & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Updates records synchronously.
    ''' </summary>
    ''' <param name="intID">Identifies the record(s) to update.</param>
    ''' <param name="aspParams">List of SQL parameters to update, each containing name, type and value.</param>
    ''' <exception cref="System.ApplicationException">If the update wasn't successful.</exception>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        Dim lstColumns As New List(Of String)

        ' With no parameters the SET list is empty and the statement is invalid SQL, so the call
        ' ends in ApplicationException. Each parameter name must start with '@' and match a column
        ' of ReasonCode.
        Try

            'create an updatable column list out of the parameters
            For Each spParam In aspParams
                'avoid sql-injection
                If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The parameter name, minus its leading '@', is used as the column name as it
                ' stands. For example, "@Description" becomes "[Description] = @Description". A
                ' name that matches no column makes the statement fail. TrimStart removes every
                ' leading '@', not just one.
                lstColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            'create the query
            Dim strSql As String = "UPDATE [ReasonCode] SET " & String.Join(", ", lstColumns.ToArray()) & " WHERE [ID] = @ID"

            'create the database objects and run the update
            Using scConn As New SqlConnection(Settings.RmsConnectionString)
                scConn.Open()

                'update the record
                Using scCmd As New SqlCommand(strSql, scConn)

                    'allow 15 seconds for the update
                    scCmd.CommandTimeout = 15

                    'add the parameters
                    scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' A SqlParameter can belong to only one parameter collection, so callers must
                    ' pass new objects on each call. A parameter named @ID would repeat the key
                    ' parameter added on the line above.
                    scCmd.Parameters.AddRange(aspParams)

                    'execute the query
                    scCmd.ExecuteNonQuery()
                End Using

                scConn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A rethrown ThreadAbortException keeps its own type.
            Throw
        Catch ex As Exception
            ' The ApplicationException raised for a missing '@' is also caught here and wrapped a
            ' second time, so its text appears after this prefix.
            Throw New System.ApplicationException("clsDbReasonCode.Update: Error updating record in table ""ReasonCode"": " _
             & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Updates records synchronously.
    ''' </summary>
    ''' <param name="scConnection">Conection to use.</param>
    ''' <param name="intID">Identifies the record(s) to update.</param>
    ''' <param name="intHQID">Value for the table's [HQID] column.</param>
    ''' <param name="strCode">Value for the table's [Code] column.</param>
    ''' <param name="strDescription">Value for the table's [Description] column.</param>
    ''' <param name="intType">Value for the table's [Type] column.</param>
    ''' <param name="dtStartDate">Value for the table's [StartDate] column.</param>
    ''' <param name="dtEndDate">Value for the table's [EndDate] column.</param>
    ''' <exception cref="System.ApplicationException">If the update wasn't successful.</exception>
    '''<remarks>Uses the already connected connection and exclusively in the current transaction.</remarks>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intHQID As Integer,
     ByVal strCode As String, ByVal strDescription As String, ByVal intType As Integer, ByVal dtStartDate As Date?, ByVal dtEndDate As Date?)

        ' The caller owns the open connection, and this method neither opens nor closes it. The
        ' row count is ignored, so an unknown intID is not an error.
        Try

            'create the query
            Dim strSql As String = "UPDATE [ReasonCode] SET [HQID] = @HQID, [Code] = @Code, [Description] = @Description, [Type] = @Type, [StartDate] = @StartDate, [EndDate] = @EndDate WHERE [ID] = @ID"

            'update the record
            Using scCmd As New SqlCommand(strSql, scConnection)

                'allow 15 seconds for the update
                scCmd.CommandTimeout = 15

                'add the parameters
                scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCmd.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCmd.Parameters.Add("@Type", SqlDbType.Int).Value = intType

                If (Not dtStartDate.HasValue) Then scCmd.Parameters.Add("@StartDate", SqlDbType.DateTime).Value = DBNull.Value _
                Else scCmd.Parameters.Add("@StartDate", SqlDbType.DateTime).Value = dtStartDate

                If (Not dtEndDate.HasValue) Then scCmd.Parameters.Add("@EndDate", SqlDbType.DateTime).Value = DBNull.Value _
                Else scCmd.Parameters.Add("@EndDate", SqlDbType.DateTime).Value = dtEndDate

                'execute the query
                scCmd.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbReasonCode.Update: Error updating record in table ""ReasonCode"": " _
             & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Updates records synchronously.
    ''' </summary>
    ''' <param name="scConnection">Conection to use.</param>
    ''' <param name="intID">Identifies the record(s) to update.</param>
    ''' <param name="aspParams">List of SQL parameters to update, each containing name, type and value.</param>
    ''' <exception cref="System.ApplicationException">If the update wasn't successful.</exception>
    '''<remarks>Uses the already connected connection and exclusively in the current transaction.</remarks>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        Dim lstColumns As New List(Of String)

        ' The column list is built before the command is created. A parameter without a leading
        ' '@' stops the call before anything is sent.
        Try

            'create an updatable column list out of the parameters
            For Each spParam In aspParams
                'avoid sql-injection
                If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' As in the other overloads, "@Type" becomes "[Type] = @Type". The name is the
                ' only link between a value and its column.
                lstColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            'create the query
            Dim strSql As String = "UPDATE [ReasonCode] SET " & String.Join(", ", lstColumns.ToArray()) & " WHERE [ID] = @ID"

            'update the record
            Using scCmd As New SqlCommand(strSql, scConnection)

                'allow 15 seconds for the update
                scCmd.CommandTimeout = 15

                'add the parameters
                scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Passed parameters join this command's collection, so they cannot be reused in a
                ' later command. Adding one named @ID would repeat the key parameter.
                scCmd.Parameters.AddRange(aspParams)

                'execute the query
                scCmd.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbReasonCode.Update: Error updating record in table ""ReasonCode"": " _
             & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Updates records synchronously.
    ''' </summary>
    ''' <param name="scConnection">Conection to use.</param>
    ''' <param name="stTransaction">Transaction object to use, or null/Nothing for none.</param>
    ''' <param name="intID">Identifies the record(s) to update.</param>
    ''' <param name="intHQID">Value for the table's [HQID] column.</param>
    ''' <param name="strCode">Value for the table's [Code] column.</param>
    ''' <param name="strDescription">Value for the table's [Description] column.</param>
    ''' <param name="intType">Value for the table's [Type] column.</param>
    ''' <param name="dtStartDate">Value for the table's [StartDate] column.</param>
    ''' <param name="dtEndDate">Value for the table's [EndDate] column.</param>
    ''' <exception cref="System.ApplicationException">If the update wasn't successful.</exception>
    '''<remarks>Uses the already connected connection and already begun transaction.</remarks>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer,
     ByVal intHQID As Integer, ByVal strCode As String, ByVal strDescription As String, ByVal intType As Integer, ByVal dtStartDate As Date?,
     ByVal dtEndDate As Date?)

        ' The update joins the caller's transaction and is undone if the caller rolls back. An
        ' unknown intID updates nothing and raises no error.
        Try

            'create the query
            Dim strSql As String = "UPDATE [ReasonCode] SET [HQID] = @HQID, [Code] = @Code, [Description] = @Description, [Type] = @Type, [StartDate] = @StartDate, [EndDate] = @EndDate WHERE [ID] = @ID"

            'update the record
            Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)

                'allow 15 seconds for the update
                scCmd.CommandTimeout = 15

                'add the parameters
                scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCmd.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                scCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCmd.Parameters.Add("@Type", SqlDbType.Int).Value = intType

                ' An empty Date? stores NULL in [StartDate] inside the transaction.
                If (Not dtStartDate.HasValue) Then scCmd.Parameters.Add("@StartDate", SqlDbType.DateTime).Value = DBNull.Value _
                Else scCmd.Parameters.Add("@StartDate", SqlDbType.DateTime).Value = dtStartDate

                If (Not dtEndDate.HasValue) Then scCmd.Parameters.Add("@EndDate", SqlDbType.DateTime).Value = DBNull.Value _
                Else scCmd.Parameters.Add("@EndDate", SqlDbType.DateTime).Value = dtEndDate

                'execute the query
                scCmd.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbReasonCode.Update: Error updating record in table ""ReasonCode"": " _
             & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Updates records synchronously.
    ''' </summary>
    ''' <param name="scConnection">Conection to use.</param>
    ''' <param name="stTransaction">Transaction object to use, or null/Nothing for none.</param>
    ''' <param name="intID">Identifies the record(s) to update.</param>
    ''' <param name="aspParams">List of SQL parameters to update, each containing name, type and value.</param>
    ''' <exception cref="System.ApplicationException">If the update wasn't successful.</exception>
    '''<remarks>Uses the already connected connection and already begun transaction.</remarks>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer,
     ByVal ParamArray aspParams() As SqlParameter)

        Dim lstColumns As New List(Of String)

        ' The column list is built first. A bad parameter name throws before any SQL reaches the
        ' caller's transaction, and that error is wrapped in ApplicationException like the rest.
        Try

            'create an updatable column list out of the parameters
            For Each spParam In aspParams
                'avoid sql-injection
                If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' "@Code" becomes "[Code] = @Code", and the column list follows the order of
                ' aspParams.
                lstColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            'create the query
            Dim strSql As String = "UPDATE [ReasonCode] SET " & String.Join(", ", lstColumns.ToArray()) & " WHERE [ID] = @ID"

            'update the record
            Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)

                'allow 15 seconds for the update
                scCmd.CommandTimeout = 15

                'add the parameters
                scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The parameters are bound to this command inside the caller's transaction. They
                ' cannot be added to another command afterwards.
                scCmd.Parameters.AddRange(aspParams)

                'execute the query
                scCmd.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbReasonCode.Update: Error updating record in table ""ReasonCode"": " _
             & ex.Message, ex)
        End Try

    End Sub

#End Region

End Class
