' Inserts and updates rows of the SalesRep table through parameterized SqlClient statements. Each
' operation has variants that open their own connection from Settings.RmsConnectionString, use a
' caller's open connection, or also run inside a caller's SqlTransaction. Insert variants either
' let the database assign the ID and read it back with SELECT @@Identity on the same connection,
' or write an ID the caller supplies. Update variants either overwrite every column or build the
' SET list from SqlParameter objects the caller passes in. Every method rethrows
' ThreadAbortException unchanged and wraps any other failure in an ApplicationException that names
' the method and table and keeps the original exception as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSalesRep


    ''' <summary>
    ''' Inserts a record into the "SalesRep" table and returns the new record's ID.
    ''' </summary>
    Friend Shared Function Insert( _
        ByVal intHQID As Integer, _
        ByVal dtLastUpdated As Date, _
        ByVal strNumber As String, _
        ByVal intStoreID As Integer, _
        ByVal strName As String, _
        ByVal sngPercentOfSale As Single, _
        ByVal sngPercentOfProfit As Single, _
        ByVal decFixedRate As Decimal, _
        ByVal strEmailAddress As String, _
        ByVal strTelephone As String) _
    As Integer

        ' Inserts without [ID], so the database supplies the key, then reads that key back. Both
        ' commands must run on one open session because @@Identity is scoped to the session, which
        ' is why the connection stays open across both steps.
        Try
            ' The column list and the VALUES list pair up by position, so a new column needs its
            ' placeholder at the same position and a matching Parameters.Add below. Parameters
            ' bind by name, so the order of the Add calls does not matter.
            Dim strSqlCommand As String = "INSERT INTO [SalesRep] " & _
                "([HQID], [LastUpdated], [Number], [StoreID], [Name], " & _
                "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [Telephone]) " & _
                "VALUES (@HQID, @LastUpdated, @Number, @StoreID, @Name, @PercentOfSale, " & _
                "@PercentOfProfit, @FixedRate, @EmailAddress, @Telephone)"

            ' The connection is opened for this call only and disposed at End Using, also on the
            ' Return inside the block and when an exception escapes, so no connection outlives the
            ' call.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                ' Insert the record.
                Using scCommand As New SqlCommand(strSqlCommand, scConnection)
                    ' CommandTimeout is in seconds, half the ADO.NET default of 30. A statement
                    ' that runs longer raises a SqlException, which the general Catch wraps.
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    ' SQL DateTime cannot hold an unset Date (Date.MinValue), so passing one makes
                    ' the command fail rather than store a default.
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    ' NVarChar is given no size, so SqlClient takes the size from the string's
                    ' length. If a string argument is Nothing, the parameter has no value and the
                    ' server rejects the command as missing @Number. The same applies to @Name,
                    ' @EmailAddress and @Telephone.
                    scCommand.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    ' Real is single precision and matches the Single argument, so a value such as
                    ' 0.1 is stored as the nearest single-precision number, not exactly.
                    scCommand.Parameters.Add("@PercentOfSale", SqlDbType.Real).Value = sngPercentOfSale
                    scCommand.Parameters.Add("@PercentOfProfit", SqlDbType.Real).Value = sngPercentOfProfit
                    ' Money keeps four decimal places, so decFixedRate is stored at that scale.
                    scCommand.Parameters.Add("@FixedRate", SqlDbType.Money).Value = decFixedRate
                    scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                    scCommand.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone

                    ' The affected-row count is not checked. A constraint or type error arrives as
                    ' a SqlException instead.
                    scCommand.ExecuteNonQuery()
                End Using

                ' Retrieve the ID for the record.
                Dim intID As Integer
                ' This runs as a separate batch after the insert has completed, on the same
                ' connection, and reads the last identity value that this session generated.
                Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                    scCommand.CommandTimeout = 15
                    ' ExecuteScalar returns Object, and the identity value comes back as a
                    ' numeric, which SqlClient gives as Decimal. The assignment converts it to
                    ' Integer implicitly, which compiles only with Option Strict off.
                    intID = scCommand.ExecuteScalar
                End Using

                ' The ID is already held in intID, so closing here loses nothing. If an earlier
                ' step throws, this line is skipped and End Using still disposes the connection.
                scConnection.Close()

                ' Return ID.
                Return intID
            End Using

        Catch ex As Threading.ThreadAbortException
            'ignore ThreadAbort Exceptions
            Throw
        Catch ex As Exception
            ' ThreadAbortException is caught first and rethrown bare, so it is not wrapped here.
            ' Every other failure, including connection errors, becomes an ApplicationException
            ' with the message "clsDbSalesRep.Insert: Error inserting record to table "SalesRep":
            ' " followed by the original message, and keeps ex as InnerException.
            Throw New ApplicationException("clsDbSalesRep.Insert: Error inserting record to table ""SalesRep"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Inserts a record into the "SalesRep" table. This overload allows primary key values to be set.
    ''' </summary>
    Friend Shared Sub Insert( _
        ByVal intHQID As Integer, _
        ByVal dtLastUpdated As Date, _
        ByVal strNumber As String, _
        ByVal intStoreID As Integer, _
        ByVal intID As Integer, _
        ByVal strName As String, _
        ByVal sngPercentOfSale As Single, _
        ByVal sngPercentOfProfit As Single, _
        ByVal decFixedRate As Decimal, _
        ByVal strEmailAddress As String, _
        ByVal strTelephone As String)

        ' Writes the caller's intID into [ID] instead of reading back a generated key, so nothing
        ' is returned. If [ID] carries a primary-key or unique constraint, an intID that already
        ' exists makes the insert fail, and that failure is wrapped below.
        Try
            ' This is the same statement as the generated-key insert, with [ID] and @ID added
            ' between StoreID and Name in both lists. The two positions must stay aligned.
            Dim strSqlCommand As String = "INSERT INTO [SalesRep] " & _
                "([HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [Telephone]) " & _
                "VALUES (@HQID, @LastUpdated, @Number, @StoreID, @ID, @Name, @PercentOfSale, " & _
                "@PercentOfProfit, @FixedRate, @EmailAddress, @Telephone)"

            ' No identity read-back follows, so the connection is needed only for the single
            ' insert and is released right after it.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                ' Insert the record.
                Using scCommand As New SqlCommand(strSqlCommand, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    scCommand.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    ' intID is sent unchanged, including zero or negative values. No range check
                    ' is done here, so any rejection comes from the table's constraints.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    scCommand.Parameters.Add("@PercentOfSale", SqlDbType.Real).Value = sngPercentOfSale
                    scCommand.Parameters.Add("@PercentOfProfit", SqlDbType.Real).Value = sngPercentOfProfit
                    scCommand.Parameters.Add("@FixedRate", SqlDbType.Money).Value = decFixedRate
                    scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                    scCommand.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone

                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            'ignore ThreadAbort Exceptions
            Throw
        Catch ex As Exception
            ' The message prefix is the same as in the other Insert overloads, so the stack trace
            ' of the inner exception, not the text, shows which overload failed.
            Throw New ApplicationException("clsDbSalesRep.Insert: Error inserting record to table ""SalesRep"": " & ex.Message, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Inserts a record into the "SalesRep" table, using an existing SqlConnection,
    ''' and returns the new record's ID.
    ''' </summary>
    Friend Shared Function Insert( _
        ByVal scConnection As SqlConnection, _
        ByVal intHQID As Integer, _
        ByVal dtLastUpdated As Date, _
        ByVal strNumber As String, _
        ByVal intStoreID As Integer, _
        ByVal strName As String, _
        ByVal sngPercentOfSale As Single, _
        ByVal sngPercentOfProfit As Single, _
        ByVal decFixedRate As Decimal, _
        ByVal strEmailAddress As String, _
        ByVal strTelephone As String) _
    As Integer

        ' The caller owns scConnection. It must already be open, and this method never opens,
        ' closes or disposes it, so several calls can share one session. The returned ID depends
        ' on the insert and the read-back running on that same connection. If the caller has begun
        ' a transaction on it, use the SqlTransaction overload instead, because SqlClient rejects
        ' commands on that connection that are not given the transaction.
        Try
            Dim strSqlCommand As String = "INSERT INTO [SalesRep] " & _
                "([HQID], [LastUpdated], [Number], [StoreID], [Name], " & _
                "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [Telephone]) " & _
                "VALUES (@HQID, @LastUpdated, @Number, @StoreID, @Name, @PercentOfSale, " & _
                "@PercentOfProfit, @FixedRate, @EmailAddress, @Telephone)"

            ' Insert the record.
            Using scCommand As New SqlCommand(strSqlCommand, scConnection)
                ' The timeout applies to each command separately, so the insert and the read-back
                ' each get 15 seconds.
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCommand.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scCommand.Parameters.Add("@PercentOfSale", SqlDbType.Real).Value = sngPercentOfSale
                scCommand.Parameters.Add("@PercentOfProfit", SqlDbType.Real).Value = sngPercentOfProfit
                scCommand.Parameters.Add("@FixedRate", SqlDbType.Money).Value = decFixedRate
                scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                scCommand.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone

                scCommand.ExecuteNonQuery()
            End Using

            ' Retrieve the ID for the record.
            Dim intID As Integer
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection)
                scCommand.CommandTimeout = 15
                ' The value is converted implicitly to Integer, as in the self-connecting
                ' overload.
                intID = scCommand.ExecuteScalar
            End Using

            ' Return the ID.
            Return intID

        Catch ex As Threading.ThreadAbortException
            'ignore ThreadAbort Exceptions
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSalesRep.Insert: Error inserting record to table ""SalesRep"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Inserts a record into the "SalesRep" table, using an existing SqlConnection.
    ''' This overload allows primary key values to be set.
    ''' </summary>
    Friend Shared Sub Insert( _
        ByVal scConnection As SqlConnection, _
        ByVal intHQID As Integer, _
        ByVal dtLastUpdated As Date, _
        ByVal strNumber As String, _
        ByVal intStoreID As Integer, _
        ByVal intID As Integer, _
        ByVal strName As String, _
        ByVal sngPercentOfSale As Single, _
        ByVal sngPercentOfProfit As Single, _
        ByVal decFixedRate As Decimal, _
        ByVal strEmailAddress As String, _
        ByVal strTelephone As String)

        ' Inserts the caller-supplied ID on the caller's open connection. Any session setting
        ' needed to write an explicit [ID], such as IDENTITY_INSERT when [ID] is an identity
        ' column, must already be set on scConnection before this call, because SET options belong
        ' to the session.
        Try
            Dim strSqlCommand As String = "INSERT INTO [SalesRep] " & _
                "([HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [Telephone]) " & _
                "VALUES (@HQID, @LastUpdated, @Number, @StoreID, @ID, @Name, @PercentOfSale, " & _
                "@PercentOfProfit, @FixedRate, @EmailAddress, @Telephone)"

            ' Insert the record.
            Using scCommand As New SqlCommand(strSqlCommand, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCommand.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scCommand.Parameters.Add("@PercentOfSale", SqlDbType.Real).Value = sngPercentOfSale
                scCommand.Parameters.Add("@PercentOfProfit", SqlDbType.Real).Value = sngPercentOfProfit
                scCommand.Parameters.Add("@FixedRate", SqlDbType.Money).Value = decFixedRate
                scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                scCommand.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone

                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            'ignore ThreadAbort Exceptions
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSalesRep.Insert: Error inserting record to table ""SalesRep"": " & ex.Message, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Inserts a record into the "SalesRep" table, using an existing SqlConnection and SqlTransaction,
    ''' and returns the new record's ID.
    ''' </summary>
    Friend Shared Function Insert( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intHQID As Integer, _
        ByVal dtLastUpdated As Date, _
        ByVal strNumber As String, _
        ByVal intStoreID As Integer, _
        ByVal strName As String, _
        ByVal sngPercentOfSale As Single, _
        ByVal sngPercentOfProfit As Single, _
        ByVal decFixedRate As Decimal, _
        ByVal strEmailAddress As String, _
        ByVal strTelephone As String) _
    As Integer

        ' Both the insert and the @@Identity query are bound to stTransaction. SqlClient requires
        ' this when the connection has a pending local transaction, and it keeps the read-back in
        ' the same unit of work. Commit or rollback is left to the caller, and after a rollback
        ' the returned ID no longer refers to any row.
        Try
            Dim strSqlCommand As String = "INSERT INTO [SalesRep] " & _
                "([HQID], [LastUpdated], [Number], [StoreID], [Name], " & _
                "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [Telephone]) " & _
                "VALUES (@HQID, @LastUpdated, @Number, @StoreID, @Name, @PercentOfSale, " & _
                "@PercentOfProfit, @FixedRate, @EmailAddress, @Telephone)"

            ' Insert the record.
            Using scCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCommand.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scCommand.Parameters.Add("@PercentOfSale", SqlDbType.Real).Value = sngPercentOfSale
                scCommand.Parameters.Add("@PercentOfProfit", SqlDbType.Real).Value = sngPercentOfProfit
                scCommand.Parameters.Add("@FixedRate", SqlDbType.Money).Value = decFixedRate
                scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                scCommand.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone

                scCommand.ExecuteNonQuery()
            End Using

            ' Retrieve the ID for the record.
            Dim intID As Integer
            ' This command must also receive stTransaction. Without it, SqlClient throws
            ' InvalidOperationException because the connection has a pending transaction.
            Using scCommand As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                intID = scCommand.ExecuteScalar
            End Using

            ' Return the ID.
            Return intID

        Catch ex As Threading.ThreadAbortException
            'ignore ThreadAbort Exceptions
            Throw
        Catch ex As Exception
            ' A failure is wrapped and rethrown without rolling back anything. The caller decides
            ' whether to roll back stTransaction.
            Throw New ApplicationException("clsDbSalesRep.Insert: Error inserting record to table ""SalesRep"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Inserts a record into the "SalesRep" table, using an existing SqlConnection and SqlTransaction.
    ''' This overload allows primary key values to be set.
    ''' </summary>
    Friend Shared Sub Insert( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intHQID As Integer, _
        ByVal dtLastUpdated As Date, _
        ByVal strNumber As String, _
        ByVal intStoreID As Integer, _
        ByVal intID As Integer, _
        ByVal strName As String, _
        ByVal sngPercentOfSale As Single, _
        ByVal sngPercentOfProfit As Single, _
        ByVal decFixedRate As Decimal, _
        ByVal strEmailAddress As String, _
        ByVal strTelephone As String)

        ' Inserts an explicit ID inside the caller's transaction and returns nothing. The row
        ' becomes permanent only when the caller commits, and any session setting needed for
        ' writing [ID] must already be set on scConnection.
        Try
            Dim strSqlCommand As String = "INSERT INTO [SalesRep] " & _
                "([HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [Telephone]) " & _
                "VALUES (@HQID, @LastUpdated, @Number, @StoreID, @ID, @Name, @PercentOfSale, " & _
                "@PercentOfProfit, @FixedRate, @EmailAddress, @Telephone)"

            ' Insert the record.
            Using scCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCommand.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scCommand.Parameters.Add("@PercentOfSale", SqlDbType.Real).Value = sngPercentOfSale
                scCommand.Parameters.Add("@PercentOfProfit", SqlDbType.Real).Value = sngPercentOfProfit
                scCommand.Parameters.Add("@FixedRate", SqlDbType.Money).Value = decFixedRate
                scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                scCommand.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone

                ' Until the caller commits, other sessions may block on the new row under the
                ' default isolation level, because the insert holds its locks for the length of
                ' the transaction.
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            'ignore ThreadAbort Exceptions
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSalesRep.Insert: Error inserting record to table ""SalesRep"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Updates a record in the "SalesRep" table.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal intHQID As Integer, _
        ByVal dtLastUpdated As Date, _
        ByVal strNumber As String, _
        ByVal intStoreID As Integer, _
        ByVal intID As Integer, _
        ByVal strName As String, _
        ByVal sngPercentOfSale As Single, _
        ByVal sngPercentOfProfit As Single, _
        ByVal decFixedRate As Decimal, _
        ByVal strEmailAddress As String, _
        ByVal strTelephone As String)

        ' Overwrites every column except [ID] on the row matched by intID, so a column is left
        ' unchanged only by passing its current value. If no row has that ID, ExecuteNonQuery
        ' affects zero rows and the method returns normally, so a missing row is not reported.
        Try
            ' [ID] appears only in the WHERE clause, so this statement cannot change a row's key.
            Dim strSqlCommand As String = "UPDATE [SalesRep] SET [HQID] = @HQID, " & _
                "[LastUpdated] = @LastUpdated, [Number] = @Number, [StoreID] = @StoreID, " & _
                "[Name] = @Name, [PercentOfSale] = @PercentOfSale, [PercentOfProfit] = @PercentOfProfit, " & _
                "[FixedRate] = @FixedRate, [EmailAddress] = @EmailAddress, [Telephone] = @Telephone " & _
                "WHERE [ID] = @ID"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                ' Update the row.
                Using scCommand As New SqlCommand(strSqlCommand, scConnection)
                    scCommand.CommandTimeout = 15
                    ' @ID is added first, but the order of the Add calls does not matter because
                    ' SqlClient binds parameters by name.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    scCommand.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                    scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    scCommand.Parameters.Add("@PercentOfSale", SqlDbType.Real).Value = sngPercentOfSale
                    scCommand.Parameters.Add("@PercentOfProfit", SqlDbType.Real).Value = sngPercentOfProfit
                    scCommand.Parameters.Add("@FixedRate", SqlDbType.Money).Value = decFixedRate
                    scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                    scCommand.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone

                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            'ignore ThreadAbort Exceptions
            Throw
        Catch ex As Exception
            ' The prefix "clsDbSalesRep.Update" separates update failures from insert failures in
            ' logs. It is shared by all Update overloads.
            Throw New ApplicationException("clsDbSalesRep.Update: Error updating record in table ""SalesRep"": " & ex.Message, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Updates a record in the "SalesRep" table.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        ' Builds the SET list from the caller's parameters, so only the supplied columns change.
        ' Each name without its '@' must be a SalesRep column. For example, parameters @Name and
        ' @Telephone give "UPDATE [SalesRep] SET [Name] = @Name, [Telephone] = @Telephone WHERE
        ' [ID] = @ID".
        Dim astrParamDef As New List(Of String)
        Try
            For Each spParam As SqlParameter In aspParams
                ' This check is inside the Try, so a name such as "Name" reaches the caller
                ' wrapped, as "clsDbSalesRep.Update: Error updating record in table "SalesRep":
                ' Parameter name missing leading '@'. Parameter: Name".
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' TrimStart removes the '@' to form the bracketed column name, while the full
                ' parameter name stays as the placeholder on the right-hand side.
                astrParamDef.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters the join is empty and the statement becomes "SET  WHERE", which
            ' the server rejects as a syntax error, so at least one parameter is required.
            Dim strSql As String = "UPDATE [SalesRep] SET " & String.Join(", ", astrParamDef.ToArray) & _
                " WHERE [ID] = @ID"

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                ' Update the row.
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The method adds @ID itself, so callers must not pass a parameter named @ID.
                    ' Doing so would give the command two @ID entries and put [ID] = @ID into the
                    ' SET list.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' AddRange attaches the caller's own SqlParameter objects, keeping whatever
                    ' SqlDbType and size the caller set. SqlClient lets a parameter belong to only
                    ' one collection, so callers build new SqlParameter objects for each call
                    ' instead of reusing ones already added to a command.
                    scCommand.Parameters.AddRange(aspParams)

                    scCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            'ignore ThreadAbort Exceptions
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSalesRep.Update: Error updating record in table ""SalesRep"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Updates a record in the "SalesRep" table, using an existing SqlConnection.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlConnection, _
        ByVal intHQID As Integer, _
        ByVal dtLastUpdated As Date, _
        ByVal strNumber As String, _
        ByVal intStoreID As Integer, _
        ByVal intID As Integer, _
        ByVal strName As String, _
        ByVal sngPercentOfSale As Single, _
        ByVal sngPercentOfProfit As Single, _
        ByVal decFixedRate As Decimal, _
        ByVal strEmailAddress As String, _
        ByVal strTelephone As String)

        ' Overwrites all columns on the caller's open connection and leaves that connection open
        ' for further calls. This command is given no transaction, so it cannot run on a
        ' connection with a pending transaction. Use the SqlTransaction overload for that case.
        Try
            Dim strSqlCommand As String = "UPDATE [SalesRep] SET [HQID] = @HQID, " & _
                "[LastUpdated] = @LastUpdated, [Number] = @Number, [StoreID] = @StoreID, " & _
                "[Name] = @Name, [PercentOfSale] = @PercentOfSale, [PercentOfProfit] = @PercentOfProfit, " & _
                "[FixedRate] = @FixedRate, [EmailAddress] = @EmailAddress, [Telephone] = @Telephone " & _
                "WHERE [ID] = @ID"

            ' Update the row.
            Using scCommand As New SqlCommand(strSqlCommand, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCommand.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scCommand.Parameters.Add("@PercentOfSale", SqlDbType.Real).Value = sngPercentOfSale
                scCommand.Parameters.Add("@PercentOfProfit", SqlDbType.Real).Value = sngPercentOfProfit
                scCommand.Parameters.Add("@FixedRate", SqlDbType.Money).Value = decFixedRate
                scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                scCommand.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone

                ' As in the other Update overloads, a row count of zero, meaning no matching ID,
                ' is not reported.
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            'ignore ThreadAbort Exceptions
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSalesRep.Update: Error updating record in table ""SalesRep"": " & ex.Message, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Updates a record in the "SalesRep" table, using an existing SqlConnection.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlConnection, _
        ByVal intID As Integer, _
        ByVal ParamArray aspParams() As SqlParameter)

        ' Builds the same SET list as the self-connecting ParamArray overload, with the same
        ' rules: every name starts with '@', at least one parameter is given, and none is named
        ' @ID. The statement runs on the caller's open connection without a transaction, and no
        ' transaction overload of this form exists.
        Dim astrParamDef As New List(Of String)
        Try
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                astrParamDef.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' For example, a single parameter @EmailAddress gives "UPDATE [SalesRep] SET
            ' [EmailAddress] = @EmailAddress WHERE [ID] = @ID".
            Dim strSql As String = "UPDATE [SalesRep] SET " & String.Join(", ", astrParamDef.ToArray) & _
            " WHERE [ID] = @ID"

            ' Update the row.
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The caller's parameter objects stay attached to this command's collection after
                ' the call, so they cannot be added to another command.
                scCommand.Parameters.AddRange(aspParams)

                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            'ignore ThreadAbort Exceptions
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSalesRep.Update: Error updating record in table ""SalesRep"": " & ex.Message, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Updates a record in the "SalesRep" table, using an existing SqlConnection and SqlTransaction.
    ''' </summary>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intHQID As Integer, _
        ByVal dtLastUpdated As Date, _
        ByVal strNumber As String, _
        ByVal intStoreID As Integer, _
        ByVal intID As Integer, _
        ByVal strName As String, _
        ByVal sngPercentOfSale As Single, _
        ByVal sngPercentOfProfit As Single, _
        ByVal decFixedRate As Decimal, _
        ByVal strEmailAddress As String, _
        ByVal strTelephone As String)

        ' Overwrites every column of the row with intID as part of the caller's transaction. The
        ' change becomes permanent only on the caller's commit, and a rollback undoes it. A
        ' failure here is wrapped and rethrown without rolling back, so the caller decides what
        ' happens to stTransaction.
        Try
            Dim strSqlCommand As String = "UPDATE [SalesRep] SET [HQID] = @HQID, " & _
                "[LastUpdated] = @LastUpdated, [Number] = @Number, [StoreID] = @StoreID, " & _
                "[Name] = @Name, [PercentOfSale] = @PercentOfSale, [PercentOfProfit] = @PercentOfProfit, " & _
                "[FixedRate] = @FixedRate, [EmailAddress] = @EmailAddress, [Telephone] = @Telephone " & _
                "WHERE [ID] = @ID"

            ' Update the row.
            Using scCommand As New SqlCommand(strSqlCommand, scConnection, stTransaction)
                ' Locks taken by this update are held until the caller commits or rolls back, so
                ' other sessions may wait on this row beyond the 15-second command timeout.
                scCommand.CommandTimeout = 15
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scCommand.Parameters.Add("@Number", SqlDbType.NVarChar).Value = strNumber
                scCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scCommand.Parameters.Add("@PercentOfSale", SqlDbType.Real).Value = sngPercentOfSale
                scCommand.Parameters.Add("@PercentOfProfit", SqlDbType.Real).Value = sngPercentOfProfit
                scCommand.Parameters.Add("@FixedRate", SqlDbType.Money).Value = decFixedRate
                scCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                scCommand.Parameters.Add("@Telephone", SqlDbType.NVarChar).Value = strTelephone

                ' A missing row again updates nothing and raises no error, which leaves the
                ' transaction usable for the caller's next step.
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            'ignore ThreadAbort Exceptions
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbSalesRep.Update: Error updating record in table ""SalesRep"": " & ex.Message, ex)
        End Try

    End Sub

End Class
