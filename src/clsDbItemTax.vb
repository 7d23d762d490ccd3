' Writes rows to the ItemTax table in SQL Server through ADO.NET, offering five Insert overloads
' that differ in who owns the connection and whether the caller supplies the ID. Each overload
' builds the same parameterized INSERT covering HQID, Description, Options, ten
' TaxID/ShowOnReceipt pairs and Code, binds typed parameters, and runs it with a 15-second command
' timeout. The overloads that return Integer then run SELECT @@Identity on the same connection,
' and in the same transaction when one is given, to read back the generated ID; the overloads
' taking intID write that value themselves and return nothing. The first two open and close their
' own connection from modDeclarations.Settings.RmsConnectionString, while the other three use a
' connection the caller has already opened and leave it open. Every failure except a thread abort
' is rethrown as an ApplicationException that carries the original as its inner exception.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Threading


'What: ItemTax database access class
'Why : Provides an interface between the database and the business objects
Partial Friend NotInheritable Class clsDbItemTax

#Region " Insert Methods"

#Region " Insert: Insert data - Opens & closes its own connection "

    'What: Inserts into the table.
    Friend Shared Function Insert( _
        ByVal intHQID As Integer, _
        ByVal strDescription As String, _
        ByVal intOptions As Integer, _
        ByVal intTaxID01 As Integer, _
        ByVal blnShowOnReceipt01 As Boolean, _
        ByVal intTaxID02 As Integer, _
        ByVal blnShowOnReceipt02 As Boolean, _
        ByVal intTaxID03 As Integer, _
        ByVal blnShowOnReceipt03 As Boolean, _
        ByVal intTaxID04 As Integer, _
        ByVal blnShowOnReceipt04 As Boolean, _
        ByVal intTaxID05 As Integer, _
        ByVal blnShowOnReceipt05 As Boolean, _
        ByVal intTaxID06 As Integer, _
        ByVal blnShowOnReceipt06 As Boolean, _
        ByVal intTaxID07 As Integer, _
        ByVal blnShowOnReceipt07 As Boolean, _
        ByVal intTaxID08 As Integer, _
        ByVal blnShowOnReceipt08 As Boolean, _
        ByVal intTaxID09 As Integer, _
        ByVal blnShowOnReceipt09 As Boolean, _
        ByVal intTaxID10 As Integer, _
        ByVal blnShowOnReceipt10 As Boolean, _
        ByVal strCode As String) As Integer

        ' Holds only the statement text; every value reaches the server as a typed parameter
        ' instead of being spliced into this string, so quotes or brackets inside strDescription
        ' or strCode are stored as data rather than read as SQL.
        Dim strSQL As String

        ' Everything from opening the connection to converting the new ID sits inside this Try, so
        ' a failed open, a rejected row or a bad ID conversion each end in one of the two catches
        ' below.
        Try

            'Define the SQL statement...
            strSQL = "INSERT INTO [ItemTax] " & _
                     "([HQID], [Description], [Options], [TaxID01], [ShowOnReceipt01], " & _
                     "[TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], " & _
                     "[TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], " & _
                     "[TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], " & _
                     "[TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], " & _
                     "[TaxID10], [ShowOnReceipt10], [Code]) " & _
                     "VALUES " & _
                     "(@HQID, @Description, @Options, @TaxID01, @ShowOnReceipt01, " & _
                     "@TaxID02, @ShowOnReceipt02, @TaxID03, @ShowOnReceipt03, " & _
                     "@TaxID04, @ShowOnReceipt04, @TaxID05, @ShowOnReceipt05, " & _
                     "@TaxID06, @ShowOnReceipt06, @TaxID07, @ShowOnReceipt07, " & _
                     "@TaxID08, @ShowOnReceipt08, @TaxID09, @ShowOnReceipt09, " & _
                     "@TaxID10, @ShowOnReceipt10, @Code)"

            'Create & open a SqlConnection, then create a SqlCommand object...
            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                ' Open must come before both commands, and both must share this one connection,
                ' because @@Identity reports the last identity value generated in the current
                ' connection's session; a read on a different connection would not see the value
                ' produced by this INSERT.
                cn.Open()

                ' The inner Using disposes the INSERT command before the identity command is
                ' created, while the connection stays open between the two.
                Using cmd As New SqlCommand(strSQL, cn)

                    'Set command timeout
                    cmd.CommandTimeout = 15

                    'Add the parameters...
                    cmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    ' NVarChar is given no size, so SqlClient sizes the parameter from the
                    ' string's length; a Nothing string is not turned into DBNull, so the
                    ' parameter counts as not supplied and the INSERT fails into the wrapping
                    ' catch instead of storing NULL.
                    cmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    cmd.Parameters.Add("@Options", SqlDbType.Int).Value = intOptions
                    ' TaxID01 to TaxID10 each pair with the ShowOnReceipt flag of the same number;
                    ' SqlClient binds parameters by name, so the order of these Add calls does not
                    ' matter, but each name must match its placeholder in strSQL exactly or
                    ' execution fails.
                    cmd.Parameters.Add("@TaxID01", SqlDbType.Int).Value = intTaxID01
                    ' Bit parameters send True as 1 and False as 0.
                    cmd.Parameters.Add("@ShowOnReceipt01", SqlDbType.Bit).Value = blnShowOnReceipt01
                    cmd.Parameters.Add("@TaxID02", SqlDbType.Int).Value = intTaxID02
                    cmd.Parameters.Add("@ShowOnReceipt02", SqlDbType.Bit).Value = blnShowOnReceipt02
                    cmd.Parameters.Add("@TaxID03", SqlDbType.Int).Value = intTaxID03
                    cmd.Parameters.Add("@ShowOnReceipt03", SqlDbType.Bit).Value = blnShowOnReceipt03
                    cmd.Parameters.Add("@TaxID04", SqlDbType.Int).Value = intTaxID04
                    cmd.Parameters.Add("@ShowOnReceipt04", SqlDbType.Bit).Value = blnShowOnReceipt04
                    cmd.Parameters.Add("@TaxID05", SqlDbType.Int).Value = intTaxID05
                    cmd.Parameters.Add("@ShowOnReceipt05", SqlDbType.Bit).Value = blnShowOnReceipt05
                    cmd.Parameters.Add("@TaxID06", SqlDbType.Int).Value = intTaxID06
                    cmd.Parameters.Add("@ShowOnReceipt06", SqlDbType.Bit).Value = blnShowOnReceipt06
                    cmd.Parameters.Add("@TaxID07", SqlDbType.Int).Value = intTaxID07
                    cmd.Parameters.Add("@ShowOnReceipt07", SqlDbType.Bit).Value = blnShowOnReceipt07
                    cmd.Parameters.Add("@TaxID08", SqlDbType.Int).Value = intTaxID08
                    cmd.Parameters.Add("@ShowOnReceipt08", SqlDbType.Bit).Value = blnShowOnReceipt08
                    cmd.Parameters.Add("@TaxID09", SqlDbType.Int).Value = intTaxID09
                    cmd.Parameters.Add("@ShowOnReceipt09", SqlDbType.Bit).Value = blnShowOnReceipt09
                    cmd.Parameters.Add("@TaxID10", SqlDbType.Int).Value = intTaxID10
                    cmd.Parameters.Add("@ShowOnReceipt10", SqlDbType.Bit).Value = blnShowOnReceipt10
                    ' Code follows the same rule as Description: its length is inferred, and
                    ' Nothing makes the statement fail rather than store NULL.
                    cmd.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

                    'Execute the INSERT...
                    cmd.ExecuteNonQuery()

                End Using

                'Get the row's new ID...
                Using cmd As New SqlCommand("SELECT @@Identity", cn)

                    'Set command timeout
                    cmd.CommandTimeout = 15

                    'Execute the command to obtain the new ID...
                    Insert = CInt(cmd.ExecuteScalar)

                End Using

                ' Insert already holds the new ID at this point: @@Identity comes back from
                ' ExecuteScalar as a Decimal, so a generated value of 57 becomes the Integer 57
                ' through CInt, while a NULL result cannot be converted and a value above
                ' Integer.MaxValue overflows, both ending as the ApplicationException below.
                ' Closing here releases the connection early; End Using would still close it by
                ' disposing it if anything above had thrown.
                cn.Close()

            End Using

        Catch ex As ThreadAbortException
            ' A thread abort is rethrown untouched; this clause must stay above the general
            ' Exception catch, which would otherwise wrap the abort as if it were a data error.
            Throw

        Catch ex As Exception
            ' Every other failure is wrapped with the method and table named in the message, and
            ' the original exception is kept as InnerException so a SqlException's number and text
            ' remain reachable.
            Throw New ApplicationException("clsDbItemTax.Insert: Error inserting record to table ""ItemTax"": " & ex.Message(), ex)

        End Try

    End Function

    'What: Inserts into the table but includes the ID column value.
    Friend Shared Sub Insert( _
        ByVal intHQID As Integer, _
        ByVal intID As Integer, _
        ByVal strDescription As String, _
        ByVal intOptions As Integer, _
        ByVal intTaxID01 As Integer, _
        ByVal blnShowOnReceipt01 As Boolean, _
        ByVal intTaxID02 As Integer, _
        ByVal blnShowOnReceipt02 As Boolean, _
        ByVal intTaxID03 As Integer, _
        ByVal blnShowOnReceipt03 As Boolean, _
        ByVal intTaxID04 As Integer, _
        ByVal blnShowOnReceipt04 As Boolean, _
        ByVal intTaxID05 As Integer, _
        ByVal blnShowOnReceipt05 As Boolean, _
        ByVal intTaxID06 As Integer, _
        ByVal blnShowOnReceipt06 As Boolean, _
        ByVal intTaxID07 As Integer, _
        ByVal blnShowOnReceipt07 As Boolean, _
        ByVal intTaxID08 As Integer, _
        ByVal blnShowOnReceipt08 As Boolean, _
        ByVal intTaxID09 As Integer, _
        ByVal blnShowOnReceipt09 As Boolean, _
        ByVal intTaxID10 As Integer, _
        ByVal blnShowOnReceipt10 As Boolean, _
        ByVal strCode As String)

        ' Same column list as the identity-returning overload plus [ID]; the caller's intID goes
        ' straight into that column and no identity read follows, since the caller already holds
        ' the key.
        Dim strSQL As String

        ' Failures while opening, binding or executing all land in the catches below.
        Try

            'Define the SQL statement...
            strSQL = "INSERT INTO [ItemTax] " & _
                     "([HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], " & _
                     "[TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], " & _
                     "[TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], " & _
                     "[TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], " & _
                     "[TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], " & _
                     "[TaxID10], [ShowOnReceipt10], [Code]) " & _
                     "VALUES " & _
                     "(@HQID, @ID, @Description, @Options, @TaxID01, @ShowOnReceipt01, " & _
                     "@TaxID02, @ShowOnReceipt02, @TaxID03, @ShowOnReceipt03, " & _
                     "@TaxID04, @ShowOnReceipt04, @TaxID05, @ShowOnReceipt05, " & _
                     "@TaxID06, @ShowOnReceipt06, @TaxID07, @ShowOnReceipt07, " & _
                     "@TaxID08, @ShowOnReceipt08, @TaxID09, @ShowOnReceipt09, " & _
                     "@TaxID10, @ShowOnReceipt10, @Code)"

            'Create & open a SqlConnection, then create a SqlCommand object...
            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                ' Each call opens its own connection, which here serves only the single INSERT.
                cn.Open()

                ' Apart from @ID, the parameter set is identical to that of the first overload.
                Using cmd As New SqlCommand(strSQL, cn)

                    'Set command timeout
                    cmd.CommandTimeout = 15

                    'Add the parameters...
                    cmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    ' intID is written exactly as given; any server-side rejection of that value
                    ' surfaces through the wrapping catch as an ApplicationException.
                    cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' As in the other overloads, a Nothing description is not converted to DBNull
                    ' and makes the INSERT fail.
                    cmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    cmd.Parameters.Add("@Options", SqlDbType.Int).Value = intOptions
                    ' Each TaxID is bound next to its matching ShowOnReceipt flag; names, not
                    ' positions, tie them to the placeholders in strSQL.
                    cmd.Parameters.Add("@TaxID01", SqlDbType.Int).Value = intTaxID01
                    cmd.Parameters.Add("@ShowOnReceipt01", SqlDbType.Bit).Value = blnShowOnReceipt01
                    cmd.Parameters.Add("@TaxID02", SqlDbType.Int).Value = intTaxID02
                    cmd.Parameters.Add("@ShowOnReceipt02", SqlDbType.Bit).Value = blnShowOnReceipt02
                    cmd.Parameters.Add("@TaxID03", SqlDbType.Int).Value = intTaxID03
                    cmd.Parameters.Add("@ShowOnReceipt03", SqlDbType.Bit).Value = blnShowOnReceipt03
                    cmd.Parameters.Add("@TaxID04", SqlDbType.Int).Value = intTaxID04
                    cmd.Parameters.Add("@ShowOnReceipt04", SqlDbType.Bit).Value = blnShowOnReceipt04
                    cmd.Parameters.Add("@TaxID05", SqlDbType.Int).Value = intTaxID05
                    cmd.Parameters.Add("@ShowOnReceipt05", SqlDbType.Bit).Value = blnShowOnReceipt05
                    cmd.Parameters.Add("@TaxID06", SqlDbType.Int).Value = intTaxID06
                    cmd.Parameters.Add("@ShowOnReceipt06", SqlDbType.Bit).Value = blnShowOnReceipt06
                    cmd.Parameters.Add("@TaxID07", SqlDbType.Int).Value = intTaxID07
                    cmd.Parameters.Add("@ShowOnReceipt07", SqlDbType.Bit).Value = blnShowOnReceipt07
                    cmd.Parameters.Add("@TaxID08", SqlDbType.Int).Value = intTaxID08
                    cmd.Parameters.Add("@ShowOnReceipt08", SqlDbType.Bit).Value = blnShowOnReceipt08
                    cmd.Parameters.Add("@TaxID09", SqlDbType.Int).Value = intTaxID09
                    cmd.Parameters.Add("@ShowOnReceipt09", SqlDbType.Bit).Value = blnShowOnReceipt09
                    cmd.Parameters.Add("@TaxID10", SqlDbType.Int).Value = intTaxID10
                    cmd.Parameters.Add("@ShowOnReceipt10", SqlDbType.Bit).Value = blnShowOnReceipt10
                    ' Code is bound last, but because binding goes by name its position in the
                    ' list has no effect.
                    cmd.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

                    'Execute the INSERT...
                    cmd.ExecuteNonQuery()

                End Using
                ' Closing here releases the connection before End Using; if the INSERT throws,
                ' disposal still closes it.
                cn.Close()

            End Using

        Catch ex As ThreadAbortException
            ' The abort is rethrown as-is and must stay ahead of the general catch.
            Throw

        Catch ex As Exception
            ' All five overloads share this message text, so the stack trace is what tells them
            ' apart.
            Throw New ApplicationException("clsDbItemTax.Insert: Error inserting record to table ""ItemTax"": " & ex.Message(), ex)

        End Try

    End Sub

#End Region

#Region " Insert: Insert data - pass connection "

    'What: Inserts into the table.
    'How : / Note: The connection argument will not be closed when the function returns.
    Friend Shared Function Insert( _
        ByVal scConnection As SqlConnection, _
        ByVal intHQID As Integer, _
        ByVal strDescription As String, _
        ByVal intOptions As Integer, _
        ByVal intTaxID01 As Integer, _
        ByVal blnShowOnReceipt01 As Boolean, _
        ByVal intTaxID02 As Integer, _
        ByVal blnShowOnReceipt02 As Boolean, _
        ByVal intTaxID03 As Integer, _
        ByVal blnShowOnReceipt03 As Boolean, _
        ByVal intTaxID04 As Integer, _
        ByVal blnShowOnReceipt04 As Boolean, _
        ByVal intTaxID05 As Integer, _
        ByVal blnShowOnReceipt05 As Boolean, _
        ByVal intTaxID06 As Integer, _
        ByVal blnShowOnReceipt06 As Boolean, _
        ByVal intTaxID07 As Integer, _
        ByVal blnShowOnReceipt07 As Boolean, _
        ByVal intTaxID08 As Integer, _
        ByVal blnShowOnReceipt08 As Boolean, _
        ByVal intTaxID09 As Integer, _
        ByVal blnShowOnReceipt09 As Boolean, _
        ByVal intTaxID10 As Integer, _
        ByVal blnShowOnReceipt10 As Boolean, _
        ByVal strCode As String) As Integer

        ' The caller owns scConnection: it must already be open, because executing a SqlCommand
        ' does not open it, and this method never opens, closes or disposes it.
        Dim strSQL As String

        ' If the caller has begun a transaction on scConnection, SqlClient rejects commands that
        ' do not carry it, so this overload works only when no transaction is pending; the
        ' overload that takes stTransaction covers that case.
        Try

            'Define the SQL statement...
            strSQL = "INSERT INTO [ItemTax] " & _
                     "([HQID], [Description], [Options], [TaxID01], [ShowOnReceipt01], " & _
                     "[TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], " & _
                     "[TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], " & _
                     "[TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], " & _
                     "[TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], " & _
                     "[TaxID10], [ShowOnReceipt10], [Code]) " & _
                     "VALUES " & _
                     "(@HQID, @Description, @Options, @TaxID01, @ShowOnReceipt01, " & _
                     "@TaxID02, @ShowOnReceipt02, @TaxID03, @ShowOnReceipt03, " & _
                     "@TaxID04, @ShowOnReceipt04, @TaxID05, @ShowOnReceipt05, " & _
                     "@TaxID06, @ShowOnReceipt06, @TaxID07, @ShowOnReceipt07, " & _
                     "@TaxID08, @ShowOnReceipt08, @TaxID09, @ShowOnReceipt09, " & _
                     "@TaxID10, @ShowOnReceipt10, @Code)"

            'Create & open a SqlCommand object...
            Using cmd As New SqlCommand(strSQL, scConnection)

                'Set command timeout
                cmd.CommandTimeout = 15

                'Add the parameters...
                cmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                ' A Nothing description is sent as an unsupplied parameter and fails the INSERT.
                cmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmd.Parameters.Add("@Options", SqlDbType.Int).Value = intOptions
                ' Tax slots 01 to 10 each bind an ID with its own receipt flag; the Add order is
                ' free because SqlClient matches by name.
                cmd.Parameters.Add("@TaxID01", SqlDbType.Int).Value = intTaxID01
                cmd.Parameters.Add("@ShowOnReceipt01", SqlDbType.Bit).Value = blnShowOnReceipt01
                cmd.Parameters.Add("@TaxID02", SqlDbType.Int).Value = intTaxID02
                cmd.Parameters.Add("@ShowOnReceipt02", SqlDbType.Bit).Value = blnShowOnReceipt02
                cmd.Parameters.Add("@TaxID03", SqlDbType.Int).Value = intTaxID03
                cmd.Parameters.Add("@ShowOnReceipt03", SqlDbType.Bit).Value = blnShowOnReceipt03
                cmd.Parameters.Add("@TaxID04", SqlDbType.Int).Value = intTaxID04
                cmd.Parameters.Add("@ShowOnReceipt04", SqlDbType.Bit).Value = blnShowOnReceipt04
                cmd.Parameters.Add("@TaxID05", SqlDbType.Int).Value = intTaxID05
                cmd.Parameters.Add("@ShowOnReceipt05", SqlDbType.Bit).Value = blnShowOnReceipt05
                cmd.Parameters.Add("@TaxID06", SqlDbType.Int).Value = intTaxID06
                cmd.Parameters.Add("@ShowOnReceipt06", SqlDbType.Bit).Value = blnShowOnReceipt06
                cmd.Parameters.Add("@TaxID07", SqlDbType.Int).Value = intTaxID07
                cmd.Parameters.Add("@ShowOnReceipt07", SqlDbType.Bit).Value = blnShowOnReceipt07
                cmd.Parameters.Add("@TaxID08", SqlDbType.Int).Value = intTaxID08
                cmd.Parameters.Add("@ShowOnReceipt08", SqlDbType.Bit).Value = blnShowOnReceipt08
                cmd.Parameters.Add("@TaxID09", SqlDbType.Int).Value = intTaxID09
                cmd.Parameters.Add("@ShowOnReceipt09", SqlDbType.Bit).Value = blnShowOnReceipt09
                cmd.Parameters.Add("@TaxID10", SqlDbType.Int).Value = intTaxID10
                cmd.Parameters.Add("@ShowOnReceipt10", SqlDbType.Bit).Value = blnShowOnReceipt10
                ' The identity read that follows runs on the same scConnection, so it reports the
                ' value generated by this INSERT as long as no other statement runs on that
                ' connection in between.
                cmd.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

                'Execute the INSERT...
                cmd.ExecuteNonQuery()

            End Using

            'Get the row's new ID...
            Using cmd As New SqlCommand("SELECT @@Identity", scConnection)

                'Set command timeout
                cmd.CommandTimeout = 15

                'Execute the command to obtain the new ID...
                Return CInt(cmd.ExecuteScalar)

            End Using

        Catch ex As ThreadAbortException
            ' Return leaves from inside the Using, which still disposes the identity command; the
            ' abort clause stays ahead of the general catch.
            Throw

        Catch ex As Exception
            ' Covers both statements: a rejected INSERT, and an identity result that is NULL or
            ' beyond Integer range, which CInt cannot convert.
            Throw New ApplicationException("clsDbItemTax.Insert: Error inserting record to table ""ItemTax"": " & ex.Message(), ex)

        End Try

    End Function

    'What: Inserts into the table but includes the ID column value.
    'How : / Note: The connection argument will not be closed when the function returns.
    Friend Shared Sub Insert( _
        ByVal scConnection As SqlConnection, _
        ByVal intHQID As Integer, _
        ByVal intID As Integer, _
        ByVal strDescription As String, _
        ByVal intOptions As Integer, _
        ByVal intTaxID01 As Integer, _
        ByVal blnShowOnReceipt01 As Boolean, _
        ByVal intTaxID02 As Integer, _
        ByVal blnShowOnReceipt02 As Boolean, _
        ByVal intTaxID03 As Integer, _
        ByVal blnShowOnReceipt03 As Boolean, _
        ByVal intTaxID04 As Integer, _
        ByVal blnShowOnReceipt04 As Boolean, _
        ByVal intTaxID05 As Integer, _
        ByVal blnShowOnReceipt05 As Boolean, _
        ByVal intTaxID06 As Integer, _
        ByVal blnShowOnReceipt06 As Boolean, _
        ByVal intTaxID07 As Integer, _
        ByVal blnShowOnReceipt07 As Boolean, _
        ByVal intTaxID08 As Integer, _
        ByVal blnShowOnReceipt08 As Boolean, _
        ByVal intTaxID09 As Integer, _
        ByVal blnShowOnReceipt09 As Boolean, _
        ByVal intTaxID10 As Integer, _
        ByVal blnShowOnReceipt10 As Boolean, _
        ByVal strCode As String)

        ' Caller-owned connection and caller-chosen ID: a single statement, no return value, and
        ' the connection is left open for the caller's next command.
        Dim strSQL As String

        ' Like the other overloads that take a connection, this one fails if the caller has a
        ' pending transaction on scConnection, because the command below is created without it.
        Try

            'Define the SQL statement...
            strSQL = "INSERT INTO [ItemTax] " & _
                     "([HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], " & _
                     "[TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], " & _
                     "[TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], " & _
                     "[TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], " & _
                     "[TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], " & _
                     "[TaxID10], [ShowOnReceipt10], [Code]) " & _
                     "VALUES " & _
                     "(@HQID, @ID, @Description, @Options, @TaxID01, @ShowOnReceipt01, " & _
                     "@TaxID02, @ShowOnReceipt02, @TaxID03, @ShowOnReceipt03, " & _
                     "@TaxID04, @ShowOnReceipt04, @TaxID05, @ShowOnReceipt05, " & _
                     "@TaxID06, @ShowOnReceipt06, @TaxID07, @ShowOnReceipt07, " & _
                     "@TaxID08, @ShowOnReceipt08, @TaxID09, @ShowOnReceipt09, " & _
                     "@TaxID10, @ShowOnReceipt10, @Code)"

            'Create & open a SqlCommand object...
            Using cmd As New SqlCommand(strSQL, scConnection)

                'Set command timeout
                cmd.CommandTimeout = 15

                'Add the parameters...
                cmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                ' The explicit ID is written as given; nothing reads it back, because the caller
                ' already knows it.
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Nothing is not converted to DBNull here, so a missing description fails the
                ' INSERT.
                cmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmd.Parameters.Add("@Options", SqlDbType.Int).Value = intOptions
                ' Ten TaxID parameters, each beside its ShowOnReceipt flag; every name must match
                ' its placeholder in strSQL.
                cmd.Parameters.Add("@TaxID01", SqlDbType.Int).Value = intTaxID01
                cmd.Parameters.Add("@ShowOnReceipt01", SqlDbType.Bit).Value = blnShowOnReceipt01
                cmd.Parameters.Add("@TaxID02", SqlDbType.Int).Value = intTaxID02
                cmd.Parameters.Add("@ShowOnReceipt02", SqlDbType.Bit).Value = blnShowOnReceipt02
                cmd.Parameters.Add("@TaxID03", SqlDbType.Int).Value = intTaxID03
                cmd.Parameters.Add("@ShowOnReceipt03", SqlDbType.Bit).Value = blnShowOnReceipt03
                cmd.Parameters.Add("@TaxID04", SqlDbType.Int).Value = intTaxID04
                cmd.Parameters.Add("@ShowOnReceipt04", SqlDbType.Bit).Value = blnShowOnReceipt04
                cmd.Parameters.Add("@TaxID05", SqlDbType.Int).Value = intTaxID05
                cmd.Parameters.Add("@ShowOnReceipt05", SqlDbType.Bit).Value = blnShowOnReceipt05
                cmd.Parameters.Add("@TaxID06", SqlDbType.Int).Value = intTaxID06
                cmd.Parameters.Add("@ShowOnReceipt06", SqlDbType.Bit).Value = blnShowOnReceipt06
                cmd.Parameters.Add("@TaxID07", SqlDbType.Int).Value = intTaxID07
                cmd.Parameters.Add("@ShowOnReceipt07", SqlDbType.Bit).Value = blnShowOnReceipt07
                cmd.Parameters.Add("@TaxID08", SqlDbType.Int).Value = intTaxID08
                cmd.Parameters.Add("@ShowOnReceipt08", SqlDbType.Bit).Value = blnShowOnReceipt08
                cmd.Parameters.Add("@TaxID09", SqlDbType.Int).Value = intTaxID09
                cmd.Parameters.Add("@ShowOnReceipt09", SqlDbType.Bit).Value = blnShowOnReceipt09
                cmd.Parameters.Add("@TaxID10", SqlDbType.Int).Value = intTaxID10
                cmd.Parameters.Add("@ShowOnReceipt10", SqlDbType.Bit).Value = blnShowOnReceipt10
                ' Code is the last column in both the column list and the VALUES list, and it
                ' binds by name like every other parameter.
                cmd.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

                'Execute the INSERT...
                cmd.ExecuteNonQuery()

            End Using

        Catch ex As ThreadAbortException
            ' Rethrown unwrapped so the abort is not reported as an insert error.
            Throw

        Catch ex As Exception
            ' The caller's connection stays open after this throws; whether to close it or reuse
            ' it is up to the caller.
            Throw New ApplicationException("clsDbItemTax.Insert: Error inserting record to table ""ItemTax"": " & ex.Message(), ex)

        End Try

    End Sub

    'What: Inserts into the table.
    'How : / Note: The connection argument will not be closed when the function returns.
    Friend Shared Function Insert( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intHQID As Integer, _
        ByVal strDescription As String, _
        ByVal intOptions As Integer, _
        ByVal intTaxID01 As Integer, _
        ByVal blnShowOnReceipt01 As Boolean, _
        ByVal intTaxID02 As Integer, _
        ByVal blnShowOnReceipt02 As Boolean, _
        ByVal intTaxID03 As Integer, _
        ByVal blnShowOnReceipt03 As Boolean, _
        ByVal intTaxID04 As Integer, _
        ByVal blnShowOnReceipt04 As Boolean, _
        ByVal intTaxID05 As Integer, _
        ByVal blnShowOnReceipt05 As Boolean, _
        ByVal intTaxID06 As Integer, _
        ByVal blnShowOnReceipt06 As Boolean, _
        ByVal intTaxID07 As Integer, _
        ByVal blnShowOnReceipt07 As Boolean, _
        ByVal intTaxID08 As Integer, _
        ByVal blnShowOnReceipt08 As Boolean, _
        ByVal intTaxID09 As Integer, _
        ByVal blnShowOnReceipt09 As Boolean, _
        ByVal intTaxID10 As Integer, _
        ByVal blnShowOnReceipt10 As Boolean, _
        ByVal strCode As String) As Integer

        ' The INSERT and the identity read both enlist in stTransaction, which must belong to
        ' scConnection; SqlClient rejects a command whose transaction comes from another
        ' connection, or one with no transaction while a transaction is pending.
        Dim strSQL As String

        ' The new row and its ID exist only inside the caller's transaction, so if the caller
        ' later rolls back, the ID returned here names a row that no longer exists.
        Try

            'Define the SQL statement...
            strSQL = "INSERT INTO [ItemTax] " & _
                     "([HQID], [Description], [Options], [TaxID01], [ShowOnReceipt01], " & _
                     "[TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], " & _
                     "[TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], " & _
                     "[TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], " & _
                     "[TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], " & _
                     "[TaxID10], [ShowOnReceipt10], [Code]) " & _
                     "VALUES " & _
                     "(@HQID, @Description, @Options, @TaxID01, @ShowOnReceipt01, " & _
                     "@TaxID02, @ShowOnReceipt02, @TaxID03, @ShowOnReceipt03, " & _
                     "@TaxID04, @ShowOnReceipt04, @TaxID05, @ShowOnReceipt05, " & _
                     "@TaxID06, @ShowOnReceipt06, @TaxID07, @ShowOnReceipt07, " & _
                     "@TaxID08, @ShowOnReceipt08, @TaxID09, @ShowOnReceipt09, " & _
                     "@TaxID10, @ShowOnReceipt10, @Code)"

            'Create & open a SqlCommand object...
            Using cmd As New SqlCommand(strSQL, scConnection, stTransaction)

                'Set command timeout
                cmd.CommandTimeout = 15

                'Add the parameters...
                cmd.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                ' A Nothing description is sent as an unsupplied parameter and fails the INSERT
                ' inside the transaction.
                cmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmd.Parameters.Add("@Options", SqlDbType.Int).Value = intOptions
                ' Tax slots 01 to 10 each bind an ID with its own receipt flag; binding is by
                ' name, so these lines may be reordered freely.
                cmd.Parameters.Add("@TaxID01", SqlDbType.Int).Value = intTaxID01
                cmd.Parameters.Add("@ShowOnReceipt01", SqlDbType.Bit).Value = blnShowOnReceipt01
                cmd.Parameters.Add("@TaxID02", SqlDbType.Int).Value = intTaxID02
                cmd.Parameters.Add("@ShowOnReceipt02", SqlDbType.Bit).Value = blnShowOnReceipt02
                cmd.Parameters.Add("@TaxID03", SqlDbType.Int).Value = intTaxID03
                cmd.Parameters.Add("@ShowOnReceipt03", SqlDbType.Bit).Value = blnShowOnReceipt03
                cmd.Parameters.Add("@TaxID04", SqlDbType.Int).Value = intTaxID04
                cmd.Parameters.Add("@ShowOnReceipt04", SqlDbType.Bit).Value = blnShowOnReceipt04
                cmd.Parameters.Add("@TaxID05", SqlDbType.Int).Value = intTaxID05
                cmd.Parameters.Add("@ShowOnReceipt05", SqlDbType.Bit).Value = blnShowOnReceipt05
                cmd.Parameters.Add("@TaxID06", SqlDbType.Int).Value = intTaxID06
                cmd.Parameters.Add("@ShowOnReceipt06", SqlDbType.Bit).Value = blnShowOnReceipt06
                cmd.Parameters.Add("@TaxID07", SqlDbType.Int).Value = intTaxID07
                cmd.Parameters.Add("@ShowOnReceipt07", SqlDbType.Bit).Value = blnShowOnReceipt07
                cmd.Parameters.Add("@TaxID08", SqlDbType.Int).Value = intTaxID08
                cmd.Parameters.Add("@ShowOnReceipt08", SqlDbType.Bit).Value = blnShowOnReceipt08
                cmd.Parameters.Add("@TaxID09", SqlDbType.Int).Value = intTaxID09
                cmd.Parameters.Add("@ShowOnReceipt09", SqlDbType.Bit).Value = blnShowOnReceipt09
                cmd.Parameters.Add("@TaxID10", SqlDbType.Int).Value = intTaxID10
                cmd.Parameters.Add("@ShowOnReceipt10", SqlDbType.Bit).Value = blnShowOnReceipt10
                ' Code is bound like Description, with its length inferred from the string.
                cmd.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

                'Execute the INSERT...
                cmd.ExecuteNonQuery()

            End Using

            'Get the row's new ID...
            Using cmd As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)

                'Set command timeout
                cmd.CommandTimeout = 15

                'Execute the command to obtain the new ID...
                Return CInt(cmd.ExecuteScalar)

            End Using

        Catch ex As ThreadAbortException
            ' The abort passes through unchanged, and stTransaction is left as it was.
            Throw

        Catch ex As Exception
            ' Commit and Rollback are never called here, so after this throws stTransaction is
            ' still the caller's to roll back or handle.
            Throw New ApplicationException("clsDbItemTax.Insert: Error inserting record to table ""ItemTax"": " & ex.Message(), ex)

        End Try

    End Function

#End Region

#End Region

End Class
