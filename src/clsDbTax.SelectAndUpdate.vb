' Shared data-access routines for the [Tax] table: three Update overloads write one row picked by
' ID, and three lookups return the first matching row as a clsDrTax. The dynamic overloads build
' their SET or WHERE clauses from SqlParameter names, stripping the leading '@' to get the
' bracketed column name, so each parameter name must equal a column name. The Update overloads run
' on a connection (and optionally a transaction) the caller supplies and never open it, so it must
' already be open. The lookups instead open their own connection from Settings.RmsConnectionString
' for each call. Every method rethrows ThreadAbortException unchanged and wraps any other error in
' an ApplicationException that keeps the original as its inner exception.
Partial Friend NotInheritable Class clsDbTax

#Region "Update"

    Friend Shared Sub Update( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        ' Collects one "[Column] = @Column" fragment per parameter, in the order the caller passed
        ' them.
        Dim lstFields As New Generic.List(Of String)
        Dim strSql As String
        Dim spParam As SqlClient.SqlParameter

        Try
            'Build the field list.

            For Each spParam In aspParams
                ' Names without '@' are rejected before any SQL is built. Because this throw is
                ' inside the Try, the generic Catch below rewraps it, so the caller sees the
                ' "clsDbTax.Update:" prefix in front of this message.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " _
                     & spParam.ParameterName)
                End If
                ' TrimStart strips only leading '@' characters. The rest of the name is used
                ' verbatim as the column, and the original name stays the placeholder, so "@Code"
                ' becomes "[Code] = @Code".
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " _
                 & spParam.ParameterName)
            Next spParam

            ' @ID is added separately below, so callers must not also pass a parameter named @ID;
            ' it would appear in the SET list and be added to the command a second time.
            strSql = "UPDATE [Tax] SET " _
             & String.Join(", ", lstFields.ToArray) _
             & " WHERE [ID] = @ID"

            Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection)

                ' Fifteen-second limit. A blocked or slow update raises a timeout, which ends up
                ' wrapped like any other error.
                cmdToExecute.CommandTimeout = 15
                ' The key parameter is added first, and then the caller's objects are appended as
                ' they are. A SqlParameter can sit in only one parameter collection, so these
                ' instances cannot be reused on another command.
                cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdToExecute.Parameters.AddRange(aspParams)
                ' The affected-row count is discarded. An ID that matches no row completes
                ' silently, with no error.
                cmdToExecute.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Rethrown unchanged so a thread abort is not disguised as an ApplicationException by
            ' the handler below.
            Throw

        Catch ex As Exception
            ' Every other failure, including the missing-'@' check above, bad column names and SQL
            ' errors, is wrapped with the table name, and the original is kept as InnerException.
            Throw New ApplicationException( _
             "clsDbTax.Update: Error updating record in table ""Tax"": " _
             & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Full-row update inside the caller's transaction. It writes every column the lookups read
    ''' except [ID], which is only the key, and [DBTimeStamp], which is never set here. Each value
    ''' has an explicit SqlDbType, so the server does not have to infer types. The transaction must
    ''' belong to scConnection, or SqlClient refuses to execute the command.
    ''' </summary>
    Friend Shared Sub Update( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal decFixedAmount As Decimal, _
     ByVal intHQID As Integer, _
     ByVal intID As Integer, _
     ByVal strDescription As String, _
     ByVal sngPercentage As Single, _
     ByVal blnUsePartialDollar As Boolean, _
     ByVal decItemMaximum As Decimal, _
     ByVal blnIncludePreviousTax As Boolean, _
     ByVal decBracket00 As Decimal, _
     ByVal decBracket01 As Decimal, _
     ByVal decBracket02 As Decimal, _
     ByVal decBracket03 As Decimal, _
     ByVal decBracket04 As Decimal, _
     ByVal decBracket05 As Decimal, _
     ByVal decBracket06 As Decimal, _
     ByVal decBracket07 As Decimal, _
     ByVal decBracket08 As Decimal, _
     ByVal decBracket09 As Decimal, _
     ByVal decBracket10 As Decimal, _
     ByVal strCode As String, _
     ByVal decItemMinimum As Decimal, _
     ByVal blnApplyOverMinimum As Boolean, _
     ByVal decBracket11 As Decimal, _
     ByVal decBracket12 As Decimal, _
     ByVal decBracket13 As Decimal, _
     ByVal decBracket14 As Decimal, _
     ByVal decBracket15 As Decimal, _
     ByVal decBracket16 As Decimal, _
     ByVal decBracket17 As Decimal, _
     ByVal decBracket18 As Decimal, _
     ByVal decBracket19 As Decimal, _
     ByVal decBracket20 As Decimal, _
     ByVal decBracket21 As Decimal, _
     ByVal decBracket22 As Decimal, _
     ByVal decBracket23 As Decimal, _
     ByVal decBracket24 As Decimal, _
     ByVal decBracket25 As Decimal, _
     ByVal decBracket26 As Decimal, _
     ByVal decBracket27 As Decimal, _
     ByVal decBracket28 As Decimal, _
     ByVal decBracket29 As Decimal, _
     ByVal decBracket30 As Decimal, _
     ByVal decBracketValue01 As Decimal, _
     ByVal decBracketValue02 As Decimal, _
     ByVal decBracketValue03 As Decimal, _
     ByVal decBracketValue04 As Decimal, _
     ByVal decBracketValue05 As Decimal, _
     ByVal decBracketValue06 As Decimal, _
     ByVal decBracketValue07 As Decimal, _
     ByVal decBracketValue08 As Decimal, _
     ByVal decBracketValue09 As Decimal, _
     ByVal decBracketValue10 As Decimal, _
     ByVal decBracketValue11 As Decimal, _
     ByVal decBracketValue12 As Decimal, _
     ByVal decBracketValue13 As Decimal, _
     ByVal decBracketValue14 As Decimal, _
     ByVal decBracketValue15 As Decimal, _
     ByVal decBracketValue16 As Decimal, _
     ByVal decBracketValue17 As Decimal, _
     ByVal decBracketValue18 As Decimal, _
     ByVal decBracketValue19 As Decimal, _
     ByVal decBracketValue20 As Decimal, _
     ByVal decBracketValue21 As Decimal, _
     ByVal decBracketValue22 As Decimal, _
     ByVal decBracketValue23 As Decimal, _
     ByVal decBracketValue24 As Decimal, _
     ByVal decBracketValue25 As Decimal, _
     ByVal decBracketValue26 As Decimal, _
     ByVal decBracketValue27 As Decimal, _
     ByVal decBracketValue28 As Decimal, _
     ByVal decBracketValue29 As Decimal, _
     ByVal decBracketValue30 As Decimal)

        ' Column order in the statement has no effect on binding. SqlClient matches the named
        ' placeholders to parameters by name, so each @Name below only needs a matching
        ' Parameters.Add.
        Dim strSql As String

        Try
            strSql = "UPDATE [Tax] SET " _
             & "[FixedAmount] = @FixedAmount, " _
             & "[HQID] = @HQID, " _
             & "[Description] = @Description, " _
             & "[Percentage] = @Percentage, " _
             & "[UsePartialDollar] = @UsePartialDollar, " _
             & "[ItemMaximum] = @ItemMaximum, " _
             & "[IncludePreviousTax] = @IncludePreviousTax, " _
             & "[Bracket00] = @Bracket00, " _
             & "[Bracket01] = @Bracket01, " _
             & "[Bracket02] = @Bracket02, " _
             & "[Bracket03] = @Bracket03, " _
             & "[Bracket04] = @Bracket04, " _
             & "[Bracket05] = @Bracket05, " _
             & "[Bracket06] = @Bracket06, " _
             & "[Bracket07] = @Bracket07, " _
             & "[Bracket08] = @Bracket08, " _
             & "[Bracket09] = @Bracket09, " _
             & "[Bracket10] = @Bracket10, " _
             & "[Code] = @Code, " _
             & "[ItemMinimum] = @ItemMinimum, " _
             & "[ApplyOverMinimum] = @ApplyOverMinimum, " _
             & "[Bracket11] = @Bracket11, " _
             & "[Bracket12] = @Bracket12, " _
             & "[Bracket13] = @Bracket13, " _
             & "[Bracket14] = @Bracket14, " _
             & "[Bracket15] = @Bracket15, " _
             & "[Bracket16] = @Bracket16, " _
             & "[Bracket17] = @Bracket17, " _
             & "[Bracket18] = @Bracket18, " _
             & "[Bracket19] = @Bracket19, " _
             & "[Bracket20] = @Bracket20, " _
             & "[Bracket21] = @Bracket21, " _
             & "[Bracket22] = @Bracket22, " _
             & "[Bracket23] = @Bracket23, " _
             & "[Bracket24] = @Bracket24, " _
             & "[Bracket25] = @Bracket25, " _
             & "[Bracket26] = @Bracket26, " _
             & "[Bracket27] = @Bracket27, " _
             & "[Bracket28] = @Bracket28, " _
             & "[Bracket29] = @Bracket29, " _
             & "[Bracket30] = @Bracket30, " _
             & "[BracketValue01] = @BracketValue01, " _
             & "[BracketValue02] = @BracketValue02, " _
             & "[BracketValue03] = @BracketValue03, " _
             & "[BracketValue04] = @BracketValue04, " _
             & "[BracketValue05] = @BracketValue05, " _
             & "[BracketValue06] = @BracketValue06, " _
             & "[BracketValue07] = @BracketValue07, " _
             & "[BracketValue08] = @BracketValue08, " _
             & "[BracketValue09] = @BracketValue09, " _
             & "[BracketValue10] = @BracketValue10, " _
             & "[BracketValue11] = @BracketValue11, " _
             & "[BracketValue12] = @BracketValue12, " _
             & "[BracketValue13] = @BracketValue13, " _
             & "[BracketValue14] = @BracketValue14, " _
             & "[BracketValue15] = @BracketValue15, " _
             & "[BracketValue16] = @BracketValue16, " _
             & "[BracketValue17] = @BracketValue17, " _
             & "[BracketValue18] = @BracketValue18, " _
             & "[BracketValue19] = @BracketValue19, " _
             & "[BracketValue20] = @BracketValue20, " _
             & "[BracketValue21] = @BracketValue21, " _
             & "[BracketValue22] = @BracketValue22, " _
             & "[BracketValue23] = @BracketValue23, " _
             & "[BracketValue24] = @BracketValue24, " _
             & "[BracketValue25] = @BracketValue25, " _
             & "[BracketValue26] = @BracketValue26, " _
             & "[BracketValue27] = @BracketValue27, " _
             & "[BracketValue28] = @BracketValue28, " _
             & "[BracketValue29] = @BracketValue29, " _
             & "[BracketValue30] = @BracketValue30 " _
             & "WHERE [ID] = @ID"

            ' The three-argument constructor enlists the command in stTransaction, so this write
            ' commits or rolls back with the caller's other work.
            Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Decimal values bound as Money. A value outside the money range fails at
                ' execution and is reported through the wrapping Catch.
                cmdToExecute.Parameters.Add("@FixedAmount", SqlDbType.Money).Value = decFixedAmount
                cmdToExecute.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                ' NVarChar without a size, so the length is taken from the value. A Nothing string
                ' leaves the parameter without a value, which SqlClient reports as not supplied.
                ' Callers should therefore pass a real string for strDescription and strCode.
                cmdToExecute.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                ' Single maps to the SQL real type, so the percentage keeps single precision on
                ' the way to the server.
                cmdToExecute.Parameters.Add("@Percentage", SqlDbType.Real).Value = sngPercentage
                ' Boolean flags are bound as Bit. The same applies to IncludePreviousTax and
                ' ApplyOverMinimum.
                cmdToExecute.Parameters.Add("@UsePartialDollar", SqlDbType.Bit).Value = blnUsePartialDollar
                cmdToExecute.Parameters.Add("@ItemMaximum", SqlDbType.Money).Value = decItemMaximum
                cmdToExecute.Parameters.Add("@IncludePreviousTax", SqlDbType.Bit).Value = blnIncludePreviousTax
                cmdToExecute.Parameters.Add("@Bracket00", SqlDbType.Money).Value = decBracket00
                cmdToExecute.Parameters.Add("@Bracket01", SqlDbType.Money).Value = decBracket01
                cmdToExecute.Parameters.Add("@Bracket02", SqlDbType.Money).Value = decBracket02
                cmdToExecute.Parameters.Add("@Bracket03", SqlDbType.Money).Value = decBracket03
                cmdToExecute.Parameters.Add("@Bracket04", SqlDbType.Money).Value = decBracket04
                cmdToExecute.Parameters.Add("@Bracket05", SqlDbType.Money).Value = decBracket05
                cmdToExecute.Parameters.Add("@Bracket06", SqlDbType.Money).Value = decBracket06
                cmdToExecute.Parameters.Add("@Bracket07", SqlDbType.Money).Value = decBracket07
                cmdToExecute.Parameters.Add("@Bracket08", SqlDbType.Money).Value = decBracket08
                cmdToExecute.Parameters.Add("@Bracket09", SqlDbType.Money).Value = decBracket09
                cmdToExecute.Parameters.Add("@Bracket10", SqlDbType.Money).Value = decBracket10
                ' Same NVarChar binding and Nothing caveat as @Description.
                cmdToExecute.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                cmdToExecute.Parameters.Add("@ItemMinimum", SqlDbType.Money).Value = decItemMinimum
                cmdToExecute.Parameters.Add("@ApplyOverMinimum", SqlDbType.Bit).Value = blnApplyOverMinimum
                ' Brackets 11 to 30 follow Code and ItemMinimum here only to mirror the column
                ' order of the statement; the order of Add calls does not matter.
                cmdToExecute.Parameters.Add("@Bracket11", SqlDbType.Money).Value = decBracket11
                cmdToExecute.Parameters.Add("@Bracket12", SqlDbType.Money).Value = decBracket12
                cmdToExecute.Parameters.Add("@Bracket13", SqlDbType.Money).Value = decBracket13
                cmdToExecute.Parameters.Add("@Bracket14", SqlDbType.Money).Value = decBracket14
                cmdToExecute.Parameters.Add("@Bracket15", SqlDbType.Money).Value = decBracket15
                cmdToExecute.Parameters.Add("@Bracket16", SqlDbType.Money).Value = decBracket16
                cmdToExecute.Parameters.Add("@Bracket17", SqlDbType.Money).Value = decBracket17
                cmdToExecute.Parameters.Add("@Bracket18", SqlDbType.Money).Value = decBracket18
                cmdToExecute.Parameters.Add("@Bracket19", SqlDbType.Money).Value = decBracket19
                cmdToExecute.Parameters.Add("@Bracket20", SqlDbType.Money).Value = decBracket20
                cmdToExecute.Parameters.Add("@Bracket21", SqlDbType.Money).Value = decBracket21
                cmdToExecute.Parameters.Add("@Bracket22", SqlDbType.Money).Value = decBracket22
                cmdToExecute.Parameters.Add("@Bracket23", SqlDbType.Money).Value = decBracket23
                cmdToExecute.Parameters.Add("@Bracket24", SqlDbType.Money).Value = decBracket24
                cmdToExecute.Parameters.Add("@Bracket25", SqlDbType.Money).Value = decBracket25
                cmdToExecute.Parameters.Add("@Bracket26", SqlDbType.Money).Value = decBracket26
                cmdToExecute.Parameters.Add("@Bracket27", SqlDbType.Money).Value = decBracket27
                cmdToExecute.Parameters.Add("@Bracket28", SqlDbType.Money).Value = decBracket28
                cmdToExecute.Parameters.Add("@Bracket29", SqlDbType.Money).Value = decBracket29
                cmdToExecute.Parameters.Add("@Bracket30", SqlDbType.Money).Value = decBracket30
                ' The BracketValue series starts at 01, while Bracket starts at 00, so there is
                ' one fewer value parameter than bracket parameters.
                cmdToExecute.Parameters.Add("@BracketValue01", SqlDbType.Money).Value = decBracketValue01
                cmdToExecute.Parameters.Add("@BracketValue02", SqlDbType.Money).Value = decBracketValue02
                cmdToExecute.Parameters.Add("@BracketValue03", SqlDbType.Money).Value = decBracketValue03
                cmdToExecute.Parameters.Add("@BracketValue04", SqlDbType.Money).Value = decBracketValue04
                cmdToExecute.Parameters.Add("@BracketValue05", SqlDbType.Money).Value = decBracketValue05
                cmdToExecute.Parameters.Add("@BracketValue06", SqlDbType.Money).Value = decBracketValue06
                cmdToExecute.Parameters.Add("@BracketValue07", SqlDbType.Money).Value = decBracketValue07
                cmdToExecute.Parameters.Add("@BracketValue08", SqlDbType.Money).Value = decBracketValue08
                cmdToExecute.Parameters.Add("@BracketValue09", SqlDbType.Money).Value = decBracketValue09
                cmdToExecute.Parameters.Add("@BracketValue10", SqlDbType.Money).Value = decBracketValue10
                cmdToExecute.Parameters.Add("@BracketValue11", SqlDbType.Money).Value = decBracketValue11
                cmdToExecute.Parameters.Add("@BracketValue12", SqlDbType.Money).Value = decBracketValue12
                cmdToExecute.Parameters.Add("@BracketValue13", SqlDbType.Money).Value = decBracketValue13
                cmdToExecute.Parameters.Add("@BracketValue14", SqlDbType.Money).Value = decBracketValue14
                cmdToExecute.Parameters.Add("@BracketValue15", SqlDbType.Money).Value = decBracketValue15
                cmdToExecute.Parameters.Add("@BracketValue16", SqlDbType.Money).Value = decBracketValue16
                cmdToExecute.Parameters.Add("@BracketValue17", SqlDbType.Money).Value = decBracketValue17
                cmdToExecute.Parameters.Add("@BracketValue18", SqlDbType.Money).Value = decBracketValue18
                cmdToExecute.Parameters.Add("@BracketValue19", SqlDbType.Money).Value = decBracketValue19
                cmdToExecute.Parameters.Add("@BracketValue20", SqlDbType.Money).Value = decBracketValue20
                cmdToExecute.Parameters.Add("@BracketValue21", SqlDbType.Money).Value = decBracketValue21
                cmdToExecute.Parameters.Add("@BracketValue22", SqlDbType.Money).Value = decBracketValue22
                cmdToExecute.Parameters.Add("@BracketValue23", SqlDbType.Money).Value = decBracketValue23
                cmdToExecute.Parameters.Add("@BracketValue24", SqlDbType.Money).Value = decBracketValue24
                cmdToExecute.Parameters.Add("@BracketValue25", SqlDbType.Money).Value = decBracketValue25
                cmdToExecute.Parameters.Add("@BracketValue26", SqlDbType.Money).Value = decBracketValue26
                cmdToExecute.Parameters.Add("@BracketValue27", SqlDbType.Money).Value = decBracketValue27
                cmdToExecute.Parameters.Add("@BracketValue28", SqlDbType.Money).Value = decBracketValue28
                cmdToExecute.Parameters.Add("@BracketValue29", SqlDbType.Money).Value = decBracketValue29
                cmdToExecute.Parameters.Add("@BracketValue30", SqlDbType.Money).Value = decBracketValue30
                ' As in the partial overload, a missing ID updates nothing and raises no error.
                cmdToExecute.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTax.Update: Error updating record in table ""Tax"": " _
             & ex.Message, ex)
        End Try

    End Sub

    Friend Shared Sub Update( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intID As Integer, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        Dim lstFields As New Generic.List(Of String)
        Dim strSql As String
        Dim spParam As SqlClient.SqlParameter

        Try

            ' Each name is validated and turned into "[Column] = @Column" exactly as in the first
            ' overload, using TrimStart.
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " _
                     & spParam.ParameterName)
                End If
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " _
                 & spParam.ParameterName)
            Next spParam

            ' An empty ParamArray again yields an empty SET list, so at least one parameter is
            ' required.
            strSql = "UPDATE [Tax] SET " _
             & String.Join(", ", lstFields.ToArray) _
             & " WHERE [ID] = @ID"

            ' The transaction must belong to scConnection; the command is created on both.
            Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The caller's parameter objects move into this command's collection and cannot be
                ' attached to another command afterwards.
                cmdToExecute.Parameters.AddRange(aspParams)
                cmdToExecute.ExecuteNonQuery()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTax.Update: Error updating record in table ""Tax"": " _
             & ex.Message, ex)
        End Try

    End Sub

#End Region

#Region "Get Single Record"

    ''' <summary>
    ''' Reads the whole table with no WHERE or ORDER BY and returns the first row the server sends
    ''' back. When several rows exist, which one is first is not defined by the query. Returns
    ''' Nothing when the table is empty. It opens and disposes its own connection rather than taking
    ''' one from the caller.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrTax

        ' Starts as Nothing so an empty result set returns Nothing rather than failing.
        GetDataRow = Nothing

        Try
            Dim strSql As String

            ' The select list includes [DBTimeStamp] along with every column that the full Update
            ' writes. Fill maps these by name onto the clsDtTax columns.
            strSql = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"

            ' A fresh connection per call, so this lookup never takes part in a caller's
            ' transaction.
            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                Using cmdToExecute As New SqlClient.SqlCommand(strSql, cn)
                    cmdToExecute.CommandTimeout = 15

                    Using da As New SqlClient.SqlDataAdapter(cmdToExecute)

                        ' The returned row still belongs to this table object after the Using
                        ' block ends; only the first row is handed back.
                        Using tbl As New clsDtTax
                            da.Fill(tbl)

                            If tbl.Rows.Count > 0 Then
                                ' DirectCast succeeds only if clsDtTax produces clsDrTax rows.
                                ' Otherwise the InvalidCastException is wrapped by the Catch
                                ' below.
                                GetDataRow = DirectCast(tbl.Rows(0), clsDrTax)
                            End If
                        End Using
                    End Using
                End Using

                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTax.GetDataRow: Error retrieving data from table ""Tax"": " _
             & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataRow( _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrTax

        GetDataRow = Nothing

        Try
            ' Holds the WHERE terms; they stay empty when no parameters are passed.
            Dim lstFields As New Generic.List(Of String)
            Dim strSql As String
            Dim spParam As SqlClient.SqlParameter

            strSql = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"

            For Each spParam In aspParams
                ' The same '@' check as the Update overloads. The thrown message is rewrapped with
                ' the "clsDbTax.GetDataRow:" prefix.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " _
                     & spParam.ParameterName)
                End If
                ' Trim removes '@' from both ends of the name, unlike the TrimStart used in
                ' Update. "@Code" still becomes [Code].
                lstFields.Add("[" & spParam.ParameterName.Trim("@"c) _
                 & "] = " & spParam.ParameterName)
            Next spParam

            ' The WHERE clause is appended only when there are terms. With no parameters, this
            ' overload behaves like the parameterless GetDataRow and returns the first row of the
            ' whole table.
            If lstFields.Count > 0 Then
                ' Join here is the Visual Basic Strings.Join (array first, then separator), and "
                ' AND " makes every condition mandatory.
                strSql &= " WHERE " & Join(lstFields.ToArray, " AND ")
            End If

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                Using cmdToExecute As New SqlClient.SqlCommand(strSql, cn)
                    cmdToExecute.CommandTimeout = 15
                    ' The caller's parameters bind the placeholders built above. Those objects now
                    ' belong to this command's collection.
                    cmdToExecute.Parameters.AddRange(aspParams)

                    Using da As New SqlClient.SqlDataAdapter(cmdToExecute)

                        Using tbl As New clsDtTax
                            da.Fill(tbl)

                            ' Only the first of possibly several matches is returned, with no
                            ' ordering applied.
                            If tbl.Rows.Count > 0 Then
                                GetDataRow = DirectCast(tbl.Rows(0), clsDrTax)
                            End If
                        End Using
                    End Using
                End Using

                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTax.GetDataRow: Error retrieving data from table ""Tax"": " _
             & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataRowLike( _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrTax

        ' Nothing is the result for no match, just as in GetDataRow.
        GetDataRowLike = Nothing

        Try
            Dim lstFields As New Generic.List(Of String)
            Dim strSql As String
            Dim spParam As SqlClient.SqlParameter

            strSql = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"

            For Each spParam In aspParams
                ' The same '@' check as the other lookups. The rewrapped message also uses the
                ' GetDataRow prefix.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " _
                     & spParam.ParameterName)
                End If
                ' The choice depends on the runtime type of Value, not on the parameter's
                ' SqlDbType. A Nothing or DBNull value therefore gets '=', which under default
                ' ANSI_NULLS never matches a NULL column.
                If TypeOf spParam.Value Is String Then
                    ' A string without % or _ still works, because LIKE then compares the whole
                    ' value, so plain text behaves roughly like equality.
                    lstFields.Add("[" & spParam.ParameterName.Trim("@"c) _
                     & "] LIKE " & spParam.ParameterName)
                Else
                    lstFields.Add("[" & spParam.ParameterName.Trim("@"c) _
                     & "] = " & spParam.ParameterName)
                End If
            Next spParam

            ' With no parameters there is no WHERE clause, and the first row of the whole table is
            ' returned.
            If lstFields.Count > 0 Then
                strSql &= " WHERE " & Join(lstFields.ToArray, " AND ")
            End If

            Using cn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                Using cmdToExecute As New SqlClient.SqlCommand(strSql, cn)
                    cmdToExecute.CommandTimeout = 15
                    ' The placeholders are bound by name to the caller's parameters. The wildcard
                    ' characters travel inside the value, not in the SQL text.
                    cmdToExecute.Parameters.AddRange(aspParams)

                    Using da As New SqlClient.SqlDataAdapter(cmdToExecute)

                        Using tbl As New clsDtTax
                            da.Fill(tbl)

                            If tbl.Rows.Count > 0 Then
                                ' When several rows fit the pattern, which one comes first is not
                                ' fixed, because the query has no ORDER BY.
                                GetDataRowLike = DirectCast(tbl.Rows(0), clsDrTax)
                            End If
                        End Using
                    End Using
                End Using

                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTax.GetDataRow: Error retrieving data from table ""Tax"": " _
             & ex.Message, ex)
        End Try

    End Function

#End Region

End Class
