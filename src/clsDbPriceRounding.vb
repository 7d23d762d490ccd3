' Writes rows of the PriceRounding table through Insert and Update, each offered in three modes:
' opening a private connection from Settings.RmsConnectionString, using an open connection the
' caller owns, or using that connection plus the caller's SqlTransaction. Inserts without an ID
' let the server assign it and read it back with SELECT @@Identity on the same connection. Inserts
' taking intID write the key and return nothing. Updates either overwrite every column of the row
' with the given ID or build the SET list from caller-supplied SqlParameters. Every method
' rethrows ThreadAbortException as is and wraps other failures in ApplicationException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPriceRounding

#Region "Insert"

    Friend Shared Function Insert( _
     ByVal intHQID As Integer, _
     ByVal decPriceFrom As Decimal, _
     ByVal decPriceTo As Decimal, _
     ByVal blnUseMultipleOfRule As Boolean, _
     ByVal decMultipleOf As Decimal, _
     ByVal blnUseEndsInRule As Boolean, _
     ByVal decEndsIn As Decimal _
    ) As Integer '---CONNECTION

        Dim strSQL As String

        ' Returned only after the identity query succeeds; on any failure the method leaves
        ' through the Catch instead of returning it.
        Dim intID As Integer

        Try

            '---command object sql statment
            strSQL = "INSERT INTO [PriceRounding] ([HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn]) VALUES (@HQID, @PriceFrom, @PriceTo, @UseMultipleOfRule, @MultipleOf, @UseEndsInRule, @EndsIn)"

            '---create instance of new connection object
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                ' The connection has to be open before either command runs. The Using block
                ' disposes, and thereby closes, it even when an exception skips the explicit Close
                ' below.
                scConnection.Open()
                '---create instance of new command object
                Using SqlComm As New SqlCommand(strSQL, scConnection)
                    ' The timeout is in seconds. A statement still running after 15 seconds raises
                    ' a SqlException, which ends up wrapped by the generic Catch.
                    SqlComm.CommandTimeout = 15

                    ' Parameter names here must match the @ placeholders in strSQL exactly. The
                    ' explicit Money and Bit types fix how the server receives the Decimal and
                    ' Boolean values instead of leaving them to inference.
                    SqlComm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    SqlComm.Parameters.Add("@PriceFrom", SqlDbType.Money).Value = decPriceFrom
                    SqlComm.Parameters.Add("@PriceTo", SqlDbType.Money).Value = decPriceTo
                    SqlComm.Parameters.Add("@UseMultipleOfRule", SqlDbType.Bit).Value = blnUseMultipleOfRule
                    SqlComm.Parameters.Add("@MultipleOf", SqlDbType.Money).Value = decMultipleOf
                    SqlComm.Parameters.Add("@UseEndsInRule", SqlDbType.Bit).Value = blnUseEndsInRule
                    SqlComm.Parameters.Add("@EndsIn", SqlDbType.Money).Value = decEndsIn

                    SqlComm.ExecuteNonQuery()
                End Using

                ' Runs right after the insert on the same open connection, so @@Identity reports
                ' the key the server just generated for this session.
                Using SqlComm As New SqlCommand("SELECT @@Identity", scConnection)

                    SqlComm.CommandTimeout = 15

                    ' ExecuteScalar returns the first column of the first row. If the session has
                    ' produced no identity value it is DBNull, and CInt throws
                    ' InvalidCastException. A value beyond Integer range throws OverflowException.
                    ' Either way the caller sees it wrapped in the ApplicationException below.
                    intID = CInt(SqlComm.ExecuteScalar)

                End Using

                scConnection.Close()
            End Using

            Return intID

        Catch ex As System.Threading.ThreadAbortException

            ' ThreadAbortException is caught first and rethrown unchanged so an aborting thread is
            ' not reported as a database error.
            Throw

        Catch ex As Exception

            ' The message names the method and table and appends the original text. The original
            ' exception stays reachable as InnerException, so callers can still inspect
            ' SqlException details such as the error number.
            Throw New ApplicationException("clsDbPriceRounding.Insert: Error inserting record to table ""PriceRounding"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Same private-connection insert, but the caller supplies the ID, so no identity lookup
    ''' follows and nothing is returned. Choosing an ID the table will accept is the caller's
    ''' responsibility.
    ''' </summary>
    Friend Shared Sub Insert( _
     ByVal intID As Integer, _
     ByVal intHQID As Integer, _
     ByVal decPriceFrom As Decimal, _
     ByVal decPriceTo As Decimal, _
     ByVal blnUseMultipleOfRule As Boolean, _
     ByVal decMultipleOf As Decimal, _
     ByVal blnUseEndsInRule As Boolean, _
     ByVal decEndsIn As Decimal _
    ) '---CONNECTION

        Dim strSQL As String

        Try

            '---command object sql statment
            strSQL = "INSERT INTO [PriceRounding] ([ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn]) VALUES (@ID, @HQID, @PriceFrom, @PriceTo, @UseMultipleOfRule, @MultipleOf, @UseEndsInRule, @EndsIn)"

            '---create instance of new connection object
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                scConnection.Open()
                '---create instance of new command object
                Using SqlComm As New SqlCommand(strSQL, scConnection)
                    SqlComm.CommandTimeout = 15

                    ' Binding @ID from intID is the only difference from the overload above, so
                    ' the server stores the caller's key instead of generating one.
                    SqlComm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    SqlComm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    SqlComm.Parameters.Add("@PriceFrom", SqlDbType.Money).Value = decPriceFrom
                    SqlComm.Parameters.Add("@PriceTo", SqlDbType.Money).Value = decPriceTo
                    SqlComm.Parameters.Add("@UseMultipleOfRule", SqlDbType.Bit).Value = blnUseMultipleOfRule
                    SqlComm.Parameters.Add("@MultipleOf", SqlDbType.Money).Value = decMultipleOf
                    SqlComm.Parameters.Add("@UseEndsInRule", SqlDbType.Bit).Value = blnUseEndsInRule
                    SqlComm.Parameters.Add("@EndsIn", SqlDbType.Money).Value = decEndsIn

                    SqlComm.ExecuteNonQuery()
                End Using

                ' This Close covers only the success path; on failure the enclosing Using closes
                ' the connection during disposal.
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbPriceRounding.Insert: Error inserting record to table ""PriceRounding"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Caller-owned connection variant. scConnection must already be open and is left open on
    ''' return, because the method never calls Open or Close. If that connection has a pending local
    ''' transaction, this command is not enlisted in it and execution fails; use the SqlTransaction
    ''' overload then.
    ''' </summary>
    Friend Shared Function Insert( _
     ByVal scConnection As SqlConnection, _
     ByVal intHQID As Integer, _
     ByVal decPriceFrom As Decimal, _
     ByVal decPriceTo As Decimal, _
     ByVal blnUseMultipleOfRule As Boolean, _
     ByVal decMultipleOf As Decimal, _
     ByVal blnUseEndsInRule As Boolean, _
     ByVal decEndsIn As Decimal _
    ) As Integer '---CONNECTION

        Dim strSQL As String

        Dim intID As Integer

        Try

            '---command object sql statment
            strSQL = "INSERT INTO [PriceRounding] ([HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn]) VALUES (@HQID, @PriceFrom, @PriceTo, @UseMultipleOfRule, @MultipleOf, @UseEndsInRule, @EndsIn)"

            '---create instance of new command object
            Using SqlComm As New SqlCommand(strSQL, scConnection)

                SqlComm.CommandTimeout = 15

                SqlComm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                SqlComm.Parameters.Add("@PriceFrom", SqlDbType.Money).Value = decPriceFrom
                SqlComm.Parameters.Add("@PriceTo", SqlDbType.Money).Value = decPriceTo
                SqlComm.Parameters.Add("@UseMultipleOfRule", SqlDbType.Bit).Value = blnUseMultipleOfRule
                SqlComm.Parameters.Add("@MultipleOf", SqlDbType.Money).Value = decMultipleOf
                SqlComm.Parameters.Add("@UseEndsInRule", SqlDbType.Bit).Value = blnUseEndsInRule
                SqlComm.Parameters.Add("@EndsIn", SqlDbType.Money).Value = decEndsIn

                SqlComm.ExecuteNonQuery()
            End Using

            ' Runs on the caller's connection for the same reason as in the self-connecting
            ' overload: @@Identity is per session, so a different connection would not report this
            ' insert's key.
            Using SqlComm As New SqlCommand("SELECT @@Identity", scConnection)

                SqlComm.CommandTimeout = 15

                intID = CInt(SqlComm.ExecuteScalar)

            End Using

            ' The caller still owns scConnection after this returns and may keep using it, for
            ' example to insert related rows that need this key.
            Return intID

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbPriceRounding.Insert: Error inserting record to table ""PriceRounding"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Explicit-ID insert on a caller-owned open connection. As with the other connection-only
    ''' overloads, it neither opens nor closes scConnection and cannot run while that connection has
    ''' a pending local transaction.
    ''' </summary>
    Friend Shared Sub Insert( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer, _
     ByVal intHQID As Integer, _
     ByVal decPriceFrom As Decimal, _
     ByVal decPriceTo As Decimal, _
     ByVal blnUseMultipleOfRule As Boolean, _
     ByVal decMultipleOf As Decimal, _
     ByVal blnUseEndsInRule As Boolean, _
     ByVal decEndsIn As Decimal _
    ) '---CONNECTION

        Dim strSQL As String

        Try

            '---command object sql statment
            strSQL = "INSERT INTO [PriceRounding] ([ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn]) VALUES (@ID, @HQID, @PriceFrom, @PriceTo, @UseMultipleOfRule, @MultipleOf, @UseEndsInRule, @EndsIn)"

            Using SqlComm As New SqlCommand(strSQL, scConnection)
                SqlComm.CommandTimeout = 15

                SqlComm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                SqlComm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                SqlComm.Parameters.Add("@PriceFrom", SqlDbType.Money).Value = decPriceFrom
                SqlComm.Parameters.Add("@PriceTo", SqlDbType.Money).Value = decPriceTo
                SqlComm.Parameters.Add("@UseMultipleOfRule", SqlDbType.Bit).Value = blnUseMultipleOfRule
                SqlComm.Parameters.Add("@MultipleOf", SqlDbType.Money).Value = decMultipleOf
                SqlComm.Parameters.Add("@UseEndsInRule", SqlDbType.Bit).Value = blnUseEndsInRule
                SqlComm.Parameters.Add("@EndsIn", SqlDbType.Money).Value = decEndsIn

                ' The affected-row count is discarded; success is signalled only by returning
                ' without an exception.
                SqlComm.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbPriceRounding.Insert: Error inserting record to table ""PriceRounding"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Transactional insert that returns the generated key. Both the insert and the identity query
    ''' are enlisted in stTransaction, so the new row exists only as part of that transaction. A
    ''' later rollback removes it even though its ID has already been returned to the caller.
    ''' </summary>
    Friend Shared Function Insert( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intHQID As Integer, _
     ByVal decPriceFrom As Decimal, _
     ByVal decPriceTo As Decimal, _
     ByVal blnUseMultipleOfRule As Boolean, _
     ByVal decMultipleOf As Decimal, _
     ByVal blnUseEndsInRule As Boolean, _
     ByVal decEndsIn As Decimal _
    ) As Integer '---CONNECTION

        Dim strSQL As String

        Dim intID As Integer

        Try

            '---command object sql statment
            strSQL = "INSERT INTO [PriceRounding] ([HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn]) VALUES (@HQID, @PriceFrom, @PriceTo, @UseMultipleOfRule, @MultipleOf, @UseEndsInRule, @EndsIn)"

            '---create instance of new command object
            Using SqlComm As New SqlCommand(strSQL, scConnection, stTransaction)
                SqlComm.CommandTimeout = 15

                SqlComm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                SqlComm.Parameters.Add("@PriceFrom", SqlDbType.Money).Value = decPriceFrom
                SqlComm.Parameters.Add("@PriceTo", SqlDbType.Money).Value = decPriceTo
                SqlComm.Parameters.Add("@UseMultipleOfRule", SqlDbType.Bit).Value = blnUseMultipleOfRule
                SqlComm.Parameters.Add("@MultipleOf", SqlDbType.Money).Value = decMultipleOf
                SqlComm.Parameters.Add("@UseEndsInRule", SqlDbType.Bit).Value = blnUseEndsInRule
                SqlComm.Parameters.Add("@EndsIn", SqlDbType.Money).Value = decEndsIn

                SqlComm.ExecuteNonQuery()
            End Using

            ' The identity query also gets stTransaction because a connection with a pending local
            ' transaction rejects commands that are not enlisted in it.
            Using SqlComm As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                SqlComm.CommandTimeout = 15

                ' The Catch blocks of this overload never touch stTransaction; after a wrapped
                ' exception the caller decides whether to roll back or continue.
                intID = CInt(SqlComm.ExecuteScalar)

            End Using

            Return intID

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbPriceRounding.Insert: Error inserting record to table ""PriceRounding"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Explicit-ID insert enlisted in the caller's transaction. Commit or rollback, and closing the
    ''' connection, remain the caller's job.
    ''' </summary>
    Friend Shared Sub Insert( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer, _
     ByVal intHQID As Integer, _
     ByVal decPriceFrom As Decimal, _
     ByVal decPriceTo As Decimal, _
     ByVal blnUseMultipleOfRule As Boolean, _
     ByVal decMultipleOf As Decimal, _
     ByVal blnUseEndsInRule As Boolean, _
     ByVal decEndsIn As Decimal _
    ) '---CONNECTION

        Dim strSQL As String

        Try

            '---command object sql statment
            strSQL = "INSERT INTO [PriceRounding] ([ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn]) VALUES (@ID, @HQID, @PriceFrom, @PriceTo, @UseMultipleOfRule, @MultipleOf, @UseEndsInRule, @EndsIn)"

            '---create instance of new command object
            Using SqlComm As New SqlCommand(strSQL, scConnection, stTransaction)
                SqlComm.CommandTimeout = 15

                SqlComm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                SqlComm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                SqlComm.Parameters.Add("@PriceFrom", SqlDbType.Money).Value = decPriceFrom
                SqlComm.Parameters.Add("@PriceTo", SqlDbType.Money).Value = decPriceTo
                SqlComm.Parameters.Add("@UseMultipleOfRule", SqlDbType.Bit).Value = blnUseMultipleOfRule
                SqlComm.Parameters.Add("@MultipleOf", SqlDbType.Money).Value = decMultipleOf
                SqlComm.Parameters.Add("@UseEndsInRule", SqlDbType.Bit).Value = blnUseEndsInRule
                SqlComm.Parameters.Add("@EndsIn", SqlDbType.Money).Value = decEndsIn

                ' A failure here leaves stTransaction uncommitted. The exception reaching the
                ' caller is the wrapped ApplicationException, with the SqlException as
                ' InnerException.
                SqlComm.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbPriceRounding.Insert: Error inserting record to table ""PriceRounding"": " & ex.Message, ex)

        End Try

    End Sub

#End Region

#Region "Update"

    ''' <summary>
    ''' Overwrites every column of the row whose ID equals intID, using its own connection. ID
    ''' itself is only matched, never changed. HQID is rewritten along with the price columns, so
    ''' callers must pass the row's current values for fields they mean to keep.
    ''' </summary>
    Friend Shared Sub Update( _
     ByVal intID As Integer, _
     ByVal intHQID As Integer, _
     ByVal decPriceFrom As Decimal, _
     ByVal decPriceTo As Decimal, _
     ByVal blnUseMultipleOfRule As Boolean, _
     ByVal decMultipleOf As Decimal, _
     ByVal blnUseEndsInRule As Boolean, _
     ByVal decEndsIn As Decimal _
    ) '---CONNECTION

        Dim strSQL As String

        Try

            '---command object sql statment
            strSQL = "UPDATE [PriceRounding] SET [HQID] = @HQID, [PriceFrom] = @PriceFrom, [PriceTo] = @PriceTo, [UseMultipleOfRule] = @UseMultipleOfRule, [MultipleOf] = @MultipleOf, [UseEndsInRule] = @UseEndsInRule, [EndsIn] = @EndsIn WHERE [ID] = @ID"

            '---create instance of new connection object
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                scConnection.Open()

                '---create instance of new command object
                Using SqlComm As New SqlCommand(strSQL, scConnection)
                    SqlComm.CommandTimeout = 15

                    SqlComm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    SqlComm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    SqlComm.Parameters.Add("@PriceFrom", SqlDbType.Money).Value = decPriceFrom
                    SqlComm.Parameters.Add("@PriceTo", SqlDbType.Money).Value = decPriceTo
                    SqlComm.Parameters.Add("@UseMultipleOfRule", SqlDbType.Bit).Value = blnUseMultipleOfRule
                    SqlComm.Parameters.Add("@MultipleOf", SqlDbType.Money).Value = decMultipleOf
                    SqlComm.Parameters.Add("@UseEndsInRule", SqlDbType.Bit).Value = blnUseEndsInRule
                    SqlComm.Parameters.Add("@EndsIn", SqlDbType.Money).Value = decEndsIn

                    ' The returned row count is ignored, so an intID that matches no row completes
                    ' without error and changes nothing.
                    SqlComm.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbPriceRounding.Update: Error updating record in table ""PriceRounding"": " & ex.Message, ex)

        End Try

    End Sub

    Friend Shared Sub Update( _
     ByVal intID As Integer, _
     ByVal ParamArray aspParams As SqlParameter() _
    ) '---CONNECTION

        ' Collects one "[Column] = @Column" fragment per supplied parameter, in the order given.
        Dim lstStrSql As New List(Of String)
        Dim strSQL As String

        Try

            For Each spParam As SqlParameter In aspParams
                ' Names without '@' are rejected before any SQL is sent. The ApplicationException
                ' thrown here is caught by the generic Catch and wrapped again, so the caller sees
                ' "clsDbPriceRounding.Update: Error updating record in table "PriceRounding":
                ' Parameter name missing leading '@'. Parameter: ..." followed by the offending
                ' name.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' For a parameter named "@MultipleOf", this adds "[MultipleOf] = @MultipleOf", so
                ' the column and its value come from the same name.
                lstStrSql.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' With @PriceFrom and @EndsIn supplied, the statement becomes "UPDATE [PriceRounding]
            ' SET [PriceFrom] = @PriceFrom, [EndsIn] = @EndsIn WHERE [ID] = @ID". With no
            ' parameters the SET list is empty, the text is not valid SQL, and the server's error
            ' comes back wrapped.
            strSQL = "UPDATE [PriceRounding] SET " & String.Join(", ", lstStrSql.ToArray) & " WHERE [ID] = @ID"

            '---create instance of new connection object
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                scConnection.Open()
                '---create instance of new command object
                Using SqlComm As New SqlCommand(strSQL, scConnection)
                    SqlComm.CommandTimeout = 15

                    ' @ID is added before the caller's parameters. The WHERE clause binds to it,
                    ' never to anything in the SET list.
                    SqlComm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' AddRange places the caller's own SqlParameter objects into this command's
                    ' collection, so their types and values are sent as the caller set them.
                    ' ADO.NET rejects a parameter that already belongs to another parameter
                    ' collection.
                    SqlComm.Parameters.AddRange(aspParams)

                    SqlComm.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbPriceRounding.Update: Error updating record in table ""PriceRounding"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Full-row update on a caller-owned open connection. It leaves the connection open and cannot
    ''' run while that connection carries a pending local transaction.
    ''' </summary>
    Friend Shared Sub Update( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer, _
     ByVal intHQID As Integer, _
     ByVal decPriceFrom As Decimal, _
     ByVal decPriceTo As Decimal, _
     ByVal blnUseMultipleOfRule As Boolean, _
     ByVal decMultipleOf As Decimal, _
     ByVal blnUseEndsInRule As Boolean, _
     ByVal decEndsIn As Decimal _
    ) '---CONNECTION

        Dim strSQL As String

        Try

            '---command object sql statment
            strSQL = "UPDATE [PriceRounding] SET [HQID] = @HQID, [PriceFrom] = @PriceFrom, [PriceTo] = @PriceTo, [UseMultipleOfRule] = @UseMultipleOfRule, [MultipleOf] = @MultipleOf, [UseEndsInRule] = @UseEndsInRule, [EndsIn] = @EndsIn WHERE [ID] = @ID"

            '---create instance of new command object
            Using SqlComm As New SqlCommand(strSQL, scConnection)
                SqlComm.CommandTimeout = 15

                SqlComm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                SqlComm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                SqlComm.Parameters.Add("@PriceFrom", SqlDbType.Money).Value = decPriceFrom
                SqlComm.Parameters.Add("@PriceTo", SqlDbType.Money).Value = decPriceTo
                SqlComm.Parameters.Add("@UseMultipleOfRule", SqlDbType.Bit).Value = blnUseMultipleOfRule
                SqlComm.Parameters.Add("@MultipleOf", SqlDbType.Money).Value = decMultipleOf
                SqlComm.Parameters.Add("@UseEndsInRule", SqlDbType.Bit).Value = blnUseEndsInRule
                SqlComm.Parameters.Add("@EndsIn", SqlDbType.Money).Value = decEndsIn

                SqlComm.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbPriceRounding.Update: Error updating record in table ""PriceRounding"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Partial update on a caller-owned connection. The '@' check and SET-list construction match
    ''' the private-connection version; only the connection handling differs.
    ''' </summary>
    Friend Shared Sub Update( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer, _
     ByVal ParamArray aspParams As SqlParameter() _
    ) '---CONNECTION

        Dim lstStrSql As New List(Of String)
        Dim strSQL As String

        Try

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstStrSql.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' The statement text follows the parameter order. Passing the same columns in a
            ' different order yields an equivalent statement with different wording.
            strSQL = "UPDATE [PriceRounding] SET " & String.Join(", ", lstStrSql.ToArray) & " WHERE [ID] = @ID"

            '---create instance of new command object
            Using SqlComm As New SqlCommand(strSQL, scConnection)
                SqlComm.CommandTimeout = 15

                SqlComm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                SqlComm.Parameters.AddRange(aspParams)

                SqlComm.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbPriceRounding.Update: Error updating record in table ""PriceRounding"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Full-row update enlisted in stTransaction. The change stays uncommitted until the caller
    ''' commits, and a failure here does not roll the transaction back.
    ''' </summary>
    Friend Shared Sub Update( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer, _
     ByVal intHQID As Integer, _
     ByVal decPriceFrom As Decimal, _
     ByVal decPriceTo As Decimal, _
     ByVal blnUseMultipleOfRule As Boolean, _
     ByVal decMultipleOf As Decimal, _
     ByVal blnUseEndsInRule As Boolean, _
     ByVal decEndsIn As Decimal _
    ) '---CONNECTION

        Dim strSQL As String

        Try

            '---command object sql statment
            strSQL = "UPDATE [PriceRounding] SET [HQID] = @HQID, [PriceFrom] = @PriceFrom, [PriceTo] = @PriceTo, [UseMultipleOfRule] = @UseMultipleOfRule, [MultipleOf] = @MultipleOf, [UseEndsInRule] = @UseEndsInRule, [EndsIn] = @EndsIn WHERE [ID] = @ID"

            '---create instance of new command object
            Using SqlComm As New SqlCommand(strSQL, scConnection, stTransaction)
                SqlComm.CommandTimeout = 15

                SqlComm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                SqlComm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                SqlComm.Parameters.Add("@PriceFrom", SqlDbType.Money).Value = decPriceFrom
                SqlComm.Parameters.Add("@PriceTo", SqlDbType.Money).Value = decPriceTo
                SqlComm.Parameters.Add("@UseMultipleOfRule", SqlDbType.Bit).Value = blnUseMultipleOfRule
                SqlComm.Parameters.Add("@MultipleOf", SqlDbType.Money).Value = decMultipleOf
                SqlComm.Parameters.Add("@UseEndsInRule", SqlDbType.Bit).Value = blnUseEndsInRule
                SqlComm.Parameters.Add("@EndsIn", SqlDbType.Money).Value = decEndsIn

                SqlComm.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbPriceRounding.Update: Error updating record in table ""PriceRounding"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Partial update inside the caller's transaction, combining the dynamic SET list with
    ''' transaction enlistment. The '@' check runs before the command is created, so a bad name
    ''' throws without sending anything on the connection.
    ''' </summary>
    Friend Shared Sub Update( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer, _
     ByVal ParamArray aspParams As SqlParameter() _
    ) '---CONNECTION

        Dim lstStrSql As New List(Of String)
        Dim strSQL As String

        Try

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstStrSql.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            strSQL = "UPDATE [PriceRounding] SET " & String.Join(", ", lstStrSql.ToArray) & " WHERE [ID] = @ID"

            '---create instance of new command object
            Using SqlComm As New SqlCommand(strSQL, scConnection, stTransaction)
                SqlComm.CommandTimeout = 15

                SqlComm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                SqlComm.Parameters.AddRange(aspParams)

                SqlComm.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            ' The caller still owns stTransaction after catching this exception and must commit or
            ' roll it back itself.
            Throw New ApplicationException("clsDbPriceRounding.Update: Error updating record in table ""PriceRounding"": " & ex.Message, ex)

        End Try

    End Sub

#End Region

End Class
