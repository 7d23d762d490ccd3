' Reads and writes rows of the Currency table through parameterized SQL. Insert and Update come in
' several overloads that differ in who owns the connection: some open and close their own from
' Settings.RmsConnectionString, some run on a caller's connection, and some also enlist in a
' caller's SqlTransaction. Inserts without an ID read the generated key back with SELECT
' @@Identity on the same connection, while inserts with an ID return nothing. Updates either
' overwrite all five data columns or build a SET list from caller-supplied SqlParameters, and
' GetDataRow returns the first row read. Every failure except a thread abort is rethrown as an
' ApplicationException that names the method and keeps the original as its inner exception.
Option Strict On

Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbCurrency

    ''' <summary>
    ''' Opens its own connection, inserts one row and returns the key the database generated for it,
    ''' so the caller never supplies an ID.
    ''' </summary>
    Friend Shared Function Insert(ByVal intHQID As Integer, _
     ByVal dblExchangeRate As Double?, _
     ByVal strDescription As String, _
     ByVal strCode As String, _
     ByVal intLocaleID As Integer) As Integer

        Try
            ' The column list leaves out [ID], so the key comes from the table itself; the
            ' ID-taking overloads below name [ID] explicitly instead.
            Const strSQL As String = "INSERT INTO [Currency] ([HQID], [ExchangeRate], " & _
                  "[Description], [Code], [LocaleID]) VALUES (@HQID, @ExchangeRate, @Description, " & _
                  "@Code, @LocaleID)"

            Using cn As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                ' Opened once and kept open for both commands, because the identity read below
                ' depends on running in the same session as the insert.
                cn.Open()
                Using cm As SqlCommand = New SqlCommand(strSQL, cn)
                    ' CommandTimeout is in seconds; a statement running longer than 15 raises a
                    ' SqlException, which ends up wrapped by the catch below.
                    cm.CommandTimeout = 15
                    cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    ' A Nullable without a value is sent as DBNull so the column receives NULL;
                    ' one with a value is boxed to its Double and sent as a float.
                    If dblExchangeRate.HasValue = False Then
                        cm.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = DBNull.Value
                    Else
                        cm.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                    End If
                    ' No size is given, so the parameter length is taken from each string value;
                    ' strings get no DBNull mapping like the exchange rate does.
                    cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                    cm.Parameters.Add("@LocaleID", SqlDbType.Int).Value = intLocaleID
                    cm.ExecuteNonQuery()
                End Using
                ' @@Identity is scoped to the session, which is why it runs on the same open
                ' connection right after the insert; on a new connection it would not see this
                ' row.
                Using cm As SqlCommand = New SqlCommand("SELECT @@Identity", cn)
                    cm.CommandTimeout = 15
                    ' @@Identity comes back as a numeric value, such as Decimal 42, and CInt turns
                    ' that into the Integer 42 that is returned; a value outside the Integer range
                    ' fails the conversion and is wrapped below.
                    Insert = CInt(cm.ExecuteScalar)
                End Using
                ' The Using block would close the connection on dispose as well, including when an
                ' exception leaves the block early.
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException

            ' A thread abort is passed on unchanged so it is not disguised as a database error by
            ' the general catch that follows.
            Throw

        Catch ex As Exception
            ' The message gets a fixed prefix in front of the original text, for example
            ' "clsDbCurrency.Insert: Error inserting record to table "Currency": " followed by the
            ' SqlException message, and the original stays reachable through InnerException.
            Throw New ApplicationException("clsDbCurrency.Insert: Error inserting record to table ""Currency"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Same insert as above but with a caller-chosen ID; nothing is read back, since the caller
    ''' already knows the key.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intID As Integer, _
     ByVal intHQID As Integer, _
     ByVal dblExchangeRate As Double?, _
     ByVal strDescription As String, _
     ByVal strCode As String, _
     ByVal intLocaleID As Integer)

        Try
            ' [ID] is part of the column list here, so the row is stored under intID exactly as
            ' given.
            Const strSQL As String = "INSERT INTO [Currency] ([ID], [HQID], [ExchangeRate], " & _
                  "[Description], [Code], [LocaleID]) VALUES (@ID, @HQID, @ExchangeRate, @Description, " & _
                  "@Code, @LocaleID)"

            Using cn As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As SqlCommand = New SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    If dblExchangeRate.HasValue = False Then
                        cm.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = DBNull.Value
                    Else
                        cm.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                    End If
                    cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                    cm.Parameters.Add("@LocaleID", SqlDbType.Int).Value = intLocaleID
                    cm.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCurrency.Insert: Error inserting record to table ""Currency"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Runs on the caller's connection, which must already be open; this method neither opens nor
    ''' closes it, so several calls can share one connection.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
    ByVal intHQID As Integer, _
     ByVal dblExchangeRate As Double?, _
     ByVal strDescription As String, _
     ByVal strCode As String, _
     ByVal intLocaleID As Integer) As Integer

        Try
            Const strSQL As String = "INSERT INTO [Currency] ([HQID], [ExchangeRate], " & _
                  "[Description], [Code], [LocaleID]) VALUES (@HQID, @ExchangeRate, @Description, " & _
                  "@Code, @LocaleID)"

            Using cm As SqlCommand = New SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                If dblExchangeRate.HasValue = False Then
                    cm.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = DBNull.Value
                Else
                    cm.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                End If
                cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                cm.Parameters.Add("@LocaleID", SqlDbType.Int).Value = intLocaleID
                cm.ExecuteNonQuery()
            End Using
            ' Reuses scConnection so the identity read stays in the session that performed the
            ' insert above.
            Using cm As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection)
                cm.CommandTimeout = 15
                Insert = CInt(cm.ExecuteScalar)
            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCurrency.Insert: Error inserting record to table ""Currency"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Explicit-ID insert on the caller's already open connection; the connection is left open for
    ''' the caller to manage.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
     ByVal intID As Integer, _
     ByVal intHQID As Integer, _
     ByVal dblExchangeRate As Double?, _
     ByVal strDescription As String, _
     ByVal strCode As String, _
     ByVal intLocaleID As Integer)

        Try
            Const strSQL As String = "INSERT INTO [Currency] ([ID], [HQID], [ExchangeRate], " & _
                  "[Description], [Code], [LocaleID]) VALUES (@ID, @HQID, @ExchangeRate, @Description, " & _
                  "@Code, @LocaleID)"
            Using cm As SqlCommand = New SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                If dblExchangeRate.HasValue = False Then
                    cm.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = DBNull.Value
                Else
                    cm.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                End If
                cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                cm.Parameters.Add("@LocaleID", SqlDbType.Int).Value = intLocaleID
                cm.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCurrency.Insert: Error inserting record to table ""Currency"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both commands are enlisted in stTransaction, so the new row becomes permanent or disappears
    ''' together with the caller's commit or rollback.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intHQID As Integer, _
     ByVal dblExchangeRate As Double?, _
     ByVal strDescription As String, _
     ByVal strCode As String, _
     ByVal intLocaleID As Integer) As Integer

        Try
            Const strSQL As String = "INSERT INTO [Currency] ([HQID], [ExchangeRate], " & _
                  "[Description], [Code], [LocaleID]) VALUES (@HQID, @ExchangeRate, @Description, " & _
                  "@Code, @LocaleID)"

            ' When a connection has a pending local transaction, SqlClient rejects any command on
            ' it that does not carry that transaction, which is why the transaction is passed to
            ' the command here.
            Using cm As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                If dblExchangeRate.HasValue = False Then
                    cm.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = DBNull.Value
                Else
                    cm.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                End If
                cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                cm.Parameters.Add("@LocaleID", SqlDbType.Int).Value = intLocaleID
                cm.ExecuteNonQuery()
            End Using
            ' The identity query must join the same transaction as well, for the same reason as
            ' the insert command.
            Using cm As SqlCommand = New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                cm.CommandTimeout = 15
                Insert = CInt(cm.ExecuteScalar)
            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCurrency.Insert: Error inserting record to table ""Currency"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Explicit-ID insert inside the caller's transaction; the row only persists if the caller
    ''' commits.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer, _
     ByVal intHQID As Integer, _
     ByVal dblExchangeRate As Double?, _
     ByVal strDescription As String, _
     ByVal strCode As String, _
     ByVal intLocaleID As Integer)

        Try
            Const strSQL As String = "INSERT INTO [Currency] ([ID], [HQID], [ExchangeRate], " & _
                  "[Description], [Code], [LocaleID]) VALUES (@ID, @HQID, @ExchangeRate, @Description, " & _
                  "@Code, @LocaleID)"

            Using cm As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                If dblExchangeRate.HasValue = False Then
                    cm.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = DBNull.Value
                Else
                    cm.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                End If
                cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                cm.Parameters.Add("@LocaleID", SqlDbType.Int).Value = intLocaleID
                cm.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCurrency.Insert: Error inserting record to table ""Currency"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Overwrites all five data columns of the row whose [ID] equals intID; if no row matches, the
    ''' statement affects nothing and no error is raised, because the affected count is not checked.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, _
     ByVal intHQID As Integer, _
     ByVal dblExchangeRate As Double?, _
     ByVal strDescription As String, _
     ByVal strCode As String, _
     ByVal intLocaleID As Integer)

        Try
            Const strSQL As String = "UPDATE [Currency] SET [HQID] = @HQID, [ExchangeRate] = @ExchangeRate, " & _
                  "[Description] = @Description, [Code] = @Code, [LocaleID] = @LocaleID WHERE [ID] = @ID"

            Using cn As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As SqlCommand = New SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    ' Passing Nothing for the exchange rate stores NULL, so an existing rate is
                    ' cleared instead of being left as it was.
                    If dblExchangeRate.HasValue = False Then
                        cm.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = DBNull.Value
                    Else
                        cm.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                    End If
                    cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                    cm.Parameters.Add("@LocaleID", SqlDbType.Int).Value = intLocaleID
                    cm.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCurrency.Update: Error updating record in table ""Currency"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Partial update: only the columns named by the given parameters are set, and each parameter
    ''' name without its leading '@' is used as the column name.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        Try
            Dim alstrClauses As New List(Of String)
            For Each sp As SqlParameter In aspParams
                ' This check runs inside the Try, so the thrown exception is wrapped by the
                ' general catch; a parameter named "Code" surfaces as "clsDbCurrency.Update: Error
                ' updating record in table "Currency": Parameter name missing leading '@'.
                ' Parameter: Code".
                If sp.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' For parameters @Code and @ExchangeRate the clauses are "[Code] = @Code" and
                ' "[ExchangeRate] = @ExchangeRate"; TrimStart removes every leading '@', not only
                ' the first.
                alstrClauses.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next
            ' With the two parameters above the statement is "UPDATE [Currency] SET [Code] =
            ' @Code, [ExchangeRate] = @ExchangeRate WHERE [ID] = @ID"; with none, the SET list is
            ' empty, the server rejects the statement, and the error comes back wrapped.
            Dim strSQL As String = "UPDATE [Currency] SET " & String.Join(", ", alstrClauses.ToArray) & " WHERE [ID] = @ID"

            Using cn As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As SqlCommand = New SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's SqlParameter objects go into this command's collection, and
                    ' SqlClient does not allow a parameter that is already contained by one
                    ' collection to be added to another command.
                    cm.Parameters.AddRange(aspParams)
                    cm.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCurrency.Update: Error updating record in table ""Currency"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Full-row update on the caller's open connection; the connection stays open afterwards.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, _
     ByVal intHQID As Integer, _
     ByVal dblExchangeRate As Double?, _
     ByVal strDescription As String, _
     ByVal strCode As String, _
     ByVal intLocaleID As Integer)

        Try
            Const strSQL As String = "UPDATE [Currency] SET [HQID] = @HQID, [ExchangeRate] = @ExchangeRate, " & _
                  "[Description] = @Description, [Code] = @Code, [LocaleID] = @LocaleID WHERE [ID] = @ID"

            Using cm As SqlCommand = New SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                If dblExchangeRate.HasValue = False Then
                    cm.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = DBNull.Value
                Else
                    cm.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                End If
                cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                cm.Parameters.Add("@LocaleID", SqlDbType.Int).Value = intLocaleID
                cm.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCurrency.Update: Error updating record in table ""Currency"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the SET list in the same way as the partial update above, but runs on the caller's
    ''' open connection instead of a new one.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        Try
            Dim alstrClauses As New List(Of String)
            For Each sp As SqlParameter In aspParams
                If sp.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                alstrClauses.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next
            Dim strSQL As String = "UPDATE [Currency] SET " & String.Join(", ", alstrClauses.ToArray) & " WHERE [ID] = @ID"

            Using cm As SqlCommand = New SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.AddRange(aspParams)
                cm.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCurrency.Update: Error updating record in table ""Currency"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Full-row update enlisted in the caller's transaction, so the overwrite is undone if the
    ''' caller rolls back.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, _
     ByVal intHQID As Integer, _
     ByVal dblExchangeRate As Double?, _
     ByVal strDescription As String, _
     ByVal strCode As String, _
     ByVal intLocaleID As Integer)

        Try
            Const strSQL As String = "UPDATE [Currency] SET [HQID] = @HQID, [ExchangeRate] = @ExchangeRate, " & _
                  "[Description] = @Description, [Code] = @Code, [LocaleID] = @LocaleID WHERE [ID] = @ID"

            Using cm As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                If dblExchangeRate.HasValue = False Then
                    cm.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = DBNull.Value
                Else
                    cm.Parameters.Add("@ExchangeRate", SqlDbType.Float).Value = dblExchangeRate
                End If

                cm.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cm.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                cm.Parameters.Add("@LocaleID", SqlDbType.Int).Value = intLocaleID
                cm.ExecuteNonQuery()
            End Using


        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCurrency.Update: Error updating record in table ""Currency"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Partial update inside the caller's transaction, using the same '@' check and clause building
    ''' as the other partial updates.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        Try
            Dim alstrClauses As New List(Of String)
            For Each sp As SqlParameter In aspParams
                If sp.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                alstrClauses.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next
            Dim strSQL As String = "UPDATE [Currency] SET " & String.Join(", ", alstrClauses.ToArray) & " WHERE [ID] = @ID"

            Using cm As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.AddRange(aspParams)
                cm.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbCurrency.Update: Error updating record in table ""Currency"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the whole table into a clsDtCurrency and returns its first row as a clsDrCurrency, or
    ''' Nothing when the table is empty.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrCurrency
        ' Stays Nothing unless at least one row is read, so an empty table gives Nothing instead
        ' of an error.
        GetDataRow = Nothing
        Try
            ' There is no WHERE and no ORDER BY, so every row is fetched and SQL Server does not
            ' guarantee which one comes first.
            Const strSQL As String = "SELECT [ID], [HQID], [ExchangeRate], [Description]," & _
                  " [Code], [LocaleID], [DBTimeStamp] FROM [Currency]"

            Using cn As SqlConnection = New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As SqlCommand = New SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    Using da As SqlDataAdapter = New SqlDataAdapter(cm)
                        Using dt As New clsDtCurrency
                            da.Fill(dt)
                            ' DirectCast does not convert: it succeeds only if the filled table's
                            ' first row is a clsDrCurrency instance.
                            If dt.Rows.Count > 0 Then GetDataRow = DirectCast(dt.Rows(0), clsDrCurrency)
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception
            ' The original error stays reachable as InnerException behind the same kind of prefix
            ' that the Insert and Update methods use.
            Throw New ApplicationException("clsDbCurrency.GetDataRow: Error retrieving data from table ""Currency"": " & ex.Message, ex)

        End Try
    End Function
End Class
