' Writes one row into the ItemClass table through six Insert overloads that share the same column
' list, parameter types and error wrapping. The overloads differ in two ways: who supplies the
' connection (a fresh one built from Settings.RmsConnectionString, an open caller connection, or a
' caller connection plus a SqlTransaction) and who supplies the key. The Function overloads let
' the server generate the ID and read it back with SELECT @@Identity on the same session. The Sub
' overloads write a caller-chosen intID into [ID] and return nothing. Each call builds its SQL
' text, binds twenty or twenty-one typed parameters and runs one ExecuteNonQuery; any failure
' other than a thread abort becomes an ApplicationException carrying the original as
' InnerException. No state is kept between calls, and every overload is Shared.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbItemClass

    ''' <summary>
    ''' Opens its own connection, inserts the row with [ID] left to the server, and returns the new
    ''' ID read back on that same connection. The caller needs no open connection, but this insert
    ''' cannot be enlisted in a transaction the caller holds; use the SqlTransaction overload for
    ''' that.
    ''' </summary>
    Friend Shared Function Insert(ByVal strDescription As String, _
ByVal shtDimensions As Int16, _
ByVal strTitle1 As String, _
ByVal strTitle2 As String, _
ByVal strTitle3 As String, _
ByVal shtClassType As Int16, _
ByVal blnUseComponentPrice As Boolean, _
ByVal intHQID As Integer, _
ByVal strItemLookupCode As String, _
ByVal strNotes As String, _
ByVal intDepartmentID As Integer, _
ByVal intCategoryID As Integer, _
ByVal decPrice As Decimal, _
ByVal decCost As Decimal, _
ByVal intSupplierID As Integer, _
ByVal shtBarcodeFormat As Int16, _
ByVal strSubDescription1 As String, _
ByVal strSubDescription2 As String, _
ByVal strSubDescription3 As String, _
ByVal intTaxID As Integer) As Integer

        Dim strSQL As String

        ' The Try spans building the SQL, opening the connection and both commands, so a failure
        ' at any stage gets the same wrapping below.
        Try

            ' The column list and the VALUES list must stay in step: the nth column takes the nth
            ' @name. Each @name must also be bound exactly once below, because SqlClient matches
            ' parameters by name and not by the order of the Add calls. Adding or removing a
            ' column means editing all six overloads, since each keeps its own copy of this text.
            strSQL = "INSERT " & _
            "INTO [ItemClass] " & _
            "([Description], " & _
            "[Dimensions], " & _
            "[Title1], " & _
            "[Title2], " & _
            "[Title3], " & _
            "[ClassType], " & _
            "[UseComponentPrice], " & _
            "[HQID], " & _
            "[ItemLookupCode], " & _
            "[Notes], " & _
            "[DepartmentID], " & _
            "[CategoryID], " & _
            "[Price], " & _
            "[Cost], " & _
            "[SupplierID], " & _
            "[BarcodeFormat], " & _
            "[SubDescription1], " & _
            "[SubDescription2], " & _
            "[SubDescription3], " & _
            "[TaxID]) " & _
            "VALUES " & _
            "(@Description, " & _
            "@Dimensions, " & _
            "@Title1, " & _
            "@Title2, " & _
            "@Title3, " & _
            "@ClassType, " & _
            "@UseComponentPrice, " & _
            "@HQID, " & _
            "@ItemLookupCode, " & _
            "@Notes, " & _
            "@DepartmentID, " & _
            "@CategoryID, " & _
            "@Price, " & _
            "@Cost, " & _
            "@SupplierID, " & _
            "@BarcodeFormat, " & _
            "@SubDescription1, " & _
            "@SubDescription2, " & _
            "@SubDescription3, " & _
            "@TaxID)"

            ' The Using disposes the connection even when the insert throws, so the exception
            ' reaches the Catch with no connection left open.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                ' The connection is opened once and both commands below reuse this single session,
                ' which is what lets @@Identity see the row just inserted.
                scConnection.Open()

                ' Insert the record for this class with a sql command

                Using scCommand As New SqlCommand( _
                   strSQL, _
                   scConnection)

                    ' The command is disposed by its Using before the identity command is created,
                    ' but the session stays open because the connection is still alive.
                    With scCommand

                        ' The timeout is in seconds. A statement running past 15 seconds raises a
                        ' SqlException, which the Catch wraps like any other failure.
                        .CommandTimeout = 15

                        ' Strings are bound as NVarChar with no size, so SqlClient sizes each
                        ' parameter from its value, and a value longer than the column fails at
                        ' the server. Only Notes turns Nothing into NULL. Any other string
                        ' argument passed as Nothing leaves its parameter without a value, which
                        ' SqlClient reports as a parameter that was not supplied, so callers must
                        ' pass real strings for those.
                        .Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                        ' Int16 arguments map to SmallInt, so every value an Int16 can hold, from
                        ' -32768 to 32767, fits without conversion.
                        .Parameters.Add("@Dimensions", SqlDbType.SmallInt).Value = shtDimensions
                        .Parameters.Add("@Title1", SqlDbType.NVarChar).Value = strTitle1
                        .Parameters.Add("@Title2", SqlDbType.NVarChar).Value = strTitle2
                        .Parameters.Add("@Title3", SqlDbType.NVarChar).Value = strTitle3
                        .Parameters.Add("@ClassType", SqlDbType.SmallInt).Value = shtClassType
                        ' Bit takes the Boolean as 1 for True and 0 for False.
                        .Parameters.Add("@UseComponentPrice", SqlDbType.Bit).Value = blnUseComponentPrice
                        .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                        .Parameters.Add("@ItemLookupCode", SqlDbType.NVarChar).Value = strItemLookupCode
                        ' Notes is the one argument here that can become NULL. Nothing becomes
                        ' DBNull.Value and is stored as SQL NULL, while "" is stored as an empty
                        ' string, so the two cases stay distinct in the table.
                        If strNotes Is Nothing Then
                            .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
                        Else
                            .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                        End If
                        .Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                        .Parameters.Add("@CategoryID", SqlDbType.Int).Value = intCategoryID
                        ' Money keeps four decimal places; a Decimal price of 12.5 is stored as
                        ' 12.5000.
                        .Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                        .Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                        .Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                        .Parameters.Add("@BarcodeFormat", SqlDbType.SmallInt).Value = shtBarcodeFormat
                        .Parameters.Add("@SubDescription1", SqlDbType.NVarChar).Value = strSubDescription1
                        .Parameters.Add("@SubDescription2", SqlDbType.NVarChar).Value = strSubDescription2
                        .Parameters.Add("@SubDescription3", SqlDbType.NVarChar).Value = strSubDescription3
                        .Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID

                        ' Runs the single INSERT. The affected-row count it returns is ignored, so
                        ' success is judged only by the absence of an exception.
                        .ExecuteNonQuery()

                    End With

                End Using

                ' Get the id of the new item

                Using cmd As New SqlCommand("SELECT @@Identity", scConnection)
                    ' @@Identity gives the last identity value created in this session on any
                    ' table. It must therefore run on the same open connection straight after the
                    ' insert. Any other identity-producing insert on this session in between,
                    ' including one fired by a trigger on ItemClass, would change what it returns.
                    cmd.CommandTimeout = 15
                    ' ExecuteScalar returns @@Identity as a Decimal because its SQL type is
                    ' numeric, and CInt turns it into an Integer, so 42D becomes 42. If no
                    ' identity was generated, the value is DBNull and CInt throws. A value above
                    ' Integer.MaxValue overflows. Both cases land in the Catch. Assigning to
                    ' Insert sets the return value without leaving the function.
                    Insert = CInt(cmd.ExecuteScalar())
                End Using

                ' The connection is closed only after the identity has been read, because closing
                ' first would end the session that @@Identity depends on. End Using then disposes
                ' the already closed connection.
                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            ' A ThreadAbortException is rethrown unchanged so that an aborting thread is not
            ' reported as a database error. This clause must stay ahead of the general Catch,
            ' because Catch clauses are tried in order.
            Throw

        Catch ex As Exception

            ' Any other failure, from opening the connection through reading the ID, is rethrown
            ' as an ApplicationException whose message names this method and the table and whose
            ' InnerException is ex. Callers catching SqlException directly will therefore not see
            ' it at the top level.
            Throw New ApplicationException( _
                "clsDbItemClass.Insert: " & _
                "Error inserting record to table ""ItemClass"": " & ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Does the same work as the Function above but writes the caller's intID into [ID] and reads
    ''' nothing back. Choosing the key is the caller's job, so a duplicate ID, or one the table will
    ''' not accept explicitly, fails the INSERT and surfaces as an ApplicationException.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intID As Integer, _
        ByVal strDescription As String, _
        ByVal shtDimensions As Int16, _
        ByVal strTitle1 As String, _
        ByVal strTitle2 As String, _
        ByVal strTitle3 As String, _
        ByVal shtClassType As Int16, _
        ByVal blnUseComponentPrice As Boolean, _
        ByVal intHQID As Integer, _
        ByVal strItemLookupCode As String, _
        ByVal strNotes As String, _
        ByVal intDepartmentID As Integer, _
        ByVal intCategoryID As Integer, _
        ByVal decPrice As Decimal, _
        ByVal decCost As Decimal, _
        ByVal intSupplierID As Integer, _
        ByVal shtBarcodeFormat As Int16, _
        ByVal strSubDescription1 As String, _
        ByVal strSubDescription2 As String, _
        ByVal strSubDescription3 As String, _
        ByVal intTaxID As Integer)

        Dim strSQL As String

        Try

            ' Holds the same twenty columns as the generated-ID overloads, with [ID] added first
            ' and matched by @ID; the two lists must still line up one for one.
            strSQL = "INSERT " & _
            "INTO [ItemClass] " & _
            "([ID], " & _
            "[Description], " & _
            "[Dimensions], " & _
            "[Title1], " & _
            "[Title2], " & _
            "[Title3], " & _
            "[ClassType], " & _
            "[UseComponentPrice], " & _
            "[HQID], " & _
            "[ItemLookupCode], " & _
            "[Notes], " & _
            "[DepartmentID], " & _
            "[CategoryID], " & _
            "[Price], " & _
            "[Cost], " & _
            "[SupplierID], " & _
            "[BarcodeFormat], " & _
            "[SubDescription1], " & _
            "[SubDescription2], " & _
            "[SubDescription3], " & _
            "[TaxID]) " & _
            "VALUES " & _
            "(@ID, " & _
            "@Description, " & _
            "@Dimensions, " & _
            "@Title1, " & _
            "@Title2, " & _
            "@Title3, " & _
            "@ClassType, " & _
            "@UseComponentPrice, " & _
            "@HQID, " & _
            "@ItemLookupCode, " & _
            "@Notes, " & _
            "@DepartmentID, " & _
            "@CategoryID, " & _
            "@Price, " & _
            "@Cost, " & _
            "@SupplierID, " & _
            "@BarcodeFormat, " & _
            "@SubDescription1, " & _
            "@SubDescription2, " & _
            "@SubDescription3, " & _
            "@TaxID)"

            ' A fresh connection per call means no session settings made on other connections
            ' apply to this insert.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                ' Insert the record for this class with a sql command

                Using scCommand As New SqlCommand( _
                    strSQL, _
                    scConnection)

                    With scCommand

                        ' Uses the same 15-second limit as the other overloads.
                        .CommandTimeout = 15

                        ' intID is sent as Int. Nothing here checks it for range or uniqueness, so
                        ' that rule rests with the table.
                        .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                        .Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                        .Parameters.Add("@Dimensions", SqlDbType.SmallInt).Value = shtDimensions
                        .Parameters.Add("@Title1", SqlDbType.NVarChar).Value = strTitle1
                        .Parameters.Add("@Title2", SqlDbType.NVarChar).Value = strTitle2
                        .Parameters.Add("@Title3", SqlDbType.NVarChar).Value = strTitle3
                        .Parameters.Add("@ClassType", SqlDbType.SmallInt).Value = shtClassType
                        .Parameters.Add("@UseComponentPrice", SqlDbType.Bit).Value = blnUseComponentPrice
                        .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                        .Parameters.Add("@ItemLookupCode", SqlDbType.NVarChar).Value = strItemLookupCode
                        ' Applies the same Nothing-to-NULL rule for Notes as every other overload.
                        If strNotes Is Nothing Then
                            .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
                        Else
                            .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                        End If
                        .Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                        .Parameters.Add("@CategoryID", SqlDbType.Int).Value = intCategoryID
                        .Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                        .Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                        .Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                        .Parameters.Add("@BarcodeFormat", SqlDbType.SmallInt).Value = shtBarcodeFormat
                        .Parameters.Add("@SubDescription1", SqlDbType.NVarChar).Value = strSubDescription1
                        .Parameters.Add("@SubDescription2", SqlDbType.NVarChar).Value = strSubDescription2
                        .Parameters.Add("@SubDescription3", SqlDbType.NVarChar).Value = strSubDescription3
                        .Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID

                        ' With no identity read-back, this one ExecuteNonQuery is the whole write;
                        ' the Sub returns as soon as it succeeds.
                        .ExecuteNonQuery()

                    End With

                End Using

                ' Nothing else runs on this connection after the insert, so closing here just ends
                ' the session before End Using disposes it.
                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            ' Passes thread aborts through unwrapped, as the other overloads do.
            Throw

        Catch ex As Exception

            ' Uses the same wrapping as every overload, so callers see one exception type
            ' whichever Insert they use.
            Throw New ApplicationException( _
                "clsDbItemClass.Insert: " & _
                "Error inserting record to table ""ItemClass"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' This is the caller-connection form of the generated-ID insert. scConnection must already be
    ''' open, and it is neither opened nor closed here, so the caller controls its lifetime and can
    ''' run several inserts on it. SqlClient rejects a command without a Transaction on a connection
    ''' that has a pending local transaction, so this overload cannot be used while one is open; the
    ''' SqlTransaction overload covers that case.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
        ByVal strDescription As String, _
        ByVal shtDimensions As Int16, _
        ByVal strTitle1 As String, _
        ByVal strTitle2 As String, _
        ByVal strTitle3 As String, _
        ByVal shtClassType As Int16, _
        ByVal blnUseComponentPrice As Boolean, _
        ByVal intHQID As Integer, _
        ByVal strItemLookupCode As String, _
        ByVal strNotes As String, _
        ByVal intDepartmentID As Integer, _
        ByVal intCategoryID As Integer, _
        ByVal decPrice As Decimal, _
        ByVal decCost As Decimal, _
        ByVal intSupplierID As Integer, _
        ByVal shtBarcodeFormat As Int16, _
        ByVal strSubDescription1 As String, _
        ByVal strSubDescription2 As String, _
        ByVal strSubDescription3 As String, _
        ByVal intTaxID As Integer) As Integer

        Dim strSQL As String

        ' The Try covers only the two commands; the connection was opened elsewhere and is left
        ' alone whether they succeed or fail.
        Try

            strSQL = "INSERT " & _
                "INTO [ItemClass] " & _
                "([Description], " & _
                "[Dimensions], " & _
                "[Title1], " & _
                "[Title2], " & _
                "[Title3], " & _
                "[ClassType], " & _
                "[UseComponentPrice], " & _
                "[HQID], " & _
                "[ItemLookupCode], " & _
                "[Notes], " & _
                "[DepartmentID], " & _
                "[CategoryID], " & _
                "[Price], " & _
                "[Cost], " & _
                "[SupplierID], " & _
                "[BarcodeFormat], " & _
                "[SubDescription1], " & _
                "[SubDescription2], " & _
                "[SubDescription3], " & _
                "[TaxID]) " & _
                "VALUES " & _
                "(@Description, " & _
                "@Dimensions, " & _
                "@Title1, " & _
                "@Title2, " & _
                "@Title3, " & _
                "@ClassType, " & _
                "@UseComponentPrice, " & _
                "@HQID, " & _
                "@ItemLookupCode, " & _
                "@Notes, " & _
                "@DepartmentID, " & _
                "@CategoryID, " & _
                "@Price, " & _
                "@Cost, " & _
                "@SupplierID, " & _
                "@BarcodeFormat, " & _
                "@SubDescription1, " & _
                "@SubDescription2, " & _
                "@SubDescription3, " & _
                "@TaxID)"

            ' Insert the record for this class with a sql command

            Using scCommand As New SqlCommand( _
                strSQL, _
                scConnection)

                With scCommand

                    ' Uses the same 15-second limit as the other overloads; a timeout aborts this
                    ' command but leaves the caller's connection open.
                    .CommandTimeout = 15

                    .Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    .Parameters.Add("@Dimensions", SqlDbType.SmallInt).Value = shtDimensions
                    .Parameters.Add("@Title1", SqlDbType.NVarChar).Value = strTitle1
                    .Parameters.Add("@Title2", SqlDbType.NVarChar).Value = strTitle2
                    .Parameters.Add("@Title3", SqlDbType.NVarChar).Value = strTitle3
                    .Parameters.Add("@ClassType", SqlDbType.SmallInt).Value = shtClassType
                    .Parameters.Add("@UseComponentPrice", SqlDbType.Bit).Value = blnUseComponentPrice
                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    .Parameters.Add("@ItemLookupCode", SqlDbType.NVarChar).Value = strItemLookupCode
                    If strNotes Is Nothing Then
                        .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                    End If
                    .Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                    .Parameters.Add("@CategoryID", SqlDbType.Int).Value = intCategoryID
                    .Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                    .Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                    .Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                    .Parameters.Add("@BarcodeFormat", SqlDbType.SmallInt).Value = shtBarcodeFormat
                    .Parameters.Add("@SubDescription1", SqlDbType.NVarChar).Value = strSubDescription1
                    .Parameters.Add("@SubDescription2", SqlDbType.NVarChar).Value = strSubDescription2
                    .Parameters.Add("@SubDescription3", SqlDbType.NVarChar).Value = strSubDescription3
                    .Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID

                    ' If scConnection is closed, ExecuteNonQuery throws InvalidOperationException,
                    ' which the Catch wraps like a database error.
                    .ExecuteNonQuery()

                End With

            End Using

            ' Get the id of the new item

            Using cmd As New SqlCommand("SELECT @@Identity", scConnection)
                ' Both commands run back to back on the caller's session, so the identity read is
                ' the one this INSERT just produced, unless the INSERT itself causes another
                ' identity insert through a trigger.
                cmd.CommandTimeout = 15
                ' The conversion follows the same rule as the own-connection overload: a Decimal
                ' such as 42D becomes 42, and DBNull or an overflowing value throws into the
                ' Catch.
                Insert = CInt(cmd.ExecuteScalar())
            End Using

        Catch ex As System.Threading.ThreadAbortException

            ' Passes thread aborts through unwrapped.
            Throw

        Catch ex As Exception

            ' The connection is not closed on failure either; the caller's own Using or Close must
            ' still release it.
            Throw New ApplicationException( _
                "clsDbItemClass.Insert: " & _
                "Error inserting record to table ""ItemClass"": " & ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' Inserts with an explicit ID on an open caller connection. Because the session belongs to the
    ''' caller, settings made on it beforehand apply to this insert, and the connection is left open
    ''' for further work afterwards.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
        ByVal intID As Integer, _
        ByVal strDescription As String, _
        ByVal shtDimensions As Int16, _
        ByVal strTitle1 As String, _
        ByVal strTitle2 As String, _
        ByVal strTitle3 As String, _
        ByVal shtClassType As Int16, _
        ByVal blnUseComponentPrice As Boolean, _
        ByVal intHQID As Integer, _
        ByVal strItemLookupCode As String, _
        ByVal strNotes As String, _
        ByVal intDepartmentID As Integer, _
        ByVal intCategoryID As Integer, _
        ByVal decPrice As Decimal, _
        ByVal decCost As Decimal, _
        ByVal intSupplierID As Integer, _
        ByVal shtBarcodeFormat As Int16, _
        ByVal strSubDescription1 As String, _
        ByVal strSubDescription2 As String, _
        ByVal strSubDescription3 As String, _
        ByVal intTaxID As Integer)

        Dim strSQL As String

        ' Only the statement itself is guarded; this method never opens, closes or disposes
        ' scConnection.
        Try

            strSQL = "INSERT " & _
            "INTO [ItemClass] " & _
            "([ID], " & _
            "[Description], " & _
            "[Dimensions], " & _
            "[Title1], " & _
            "[Title2], " & _
            "[Title3], " & _
            "[ClassType], " & _
            "[UseComponentPrice], " & _
            "[HQID], " & _
            "[ItemLookupCode], " & _
            "[Notes], " & _
            "[DepartmentID], " & _
            "[CategoryID], " & _
            "[Price], " & _
            "[Cost], " & _
            "[SupplierID], " & _
            "[BarcodeFormat], " & _
            "[SubDescription1], " & _
            "[SubDescription2], " & _
            "[SubDescription3], " & _
            "[TaxID]) " & _
            "VALUES " & _
            "(@ID, " & _
            "@Description, " & _
            "@Dimensions, " & _
            "@Title1, " & _
            "@Title2, " & _
            "@Title3, " & _
            "@ClassType, " & _
            "@UseComponentPrice, " & _
            "@HQID, " & _
            "@ItemLookupCode, " & _
            "@Notes, " & _
            "@DepartmentID, " & _
            "@CategoryID, " & _
            "@Price, " & _
            "@Cost, " & _
            "@SupplierID, " & _
            "@BarcodeFormat, " & _
            "@SubDescription1, " & _
            "@SubDescription2, " & _
            "@SubDescription3, " & _
            "@TaxID)"

            ' Insert the record for this class with a sql command

            Using scCommand As New SqlCommand( _
                strSQL, _
                scConnection)

                With scCommand

                    ' Uses the same 15-second limit as the other overloads.
                    .CommandTimeout = 15

                    ' @ID is added first to mirror [ID] leading both lists, but SqlClient binds by
                    ' name, so this order is for reading only.
                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    .Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    .Parameters.Add("@Dimensions", SqlDbType.SmallInt).Value = shtDimensions
                    .Parameters.Add("@Title1", SqlDbType.NVarChar).Value = strTitle1
                    .Parameters.Add("@Title2", SqlDbType.NVarChar).Value = strTitle2
                    .Parameters.Add("@Title3", SqlDbType.NVarChar).Value = strTitle3
                    .Parameters.Add("@ClassType", SqlDbType.SmallInt).Value = shtClassType
                    .Parameters.Add("@UseComponentPrice", SqlDbType.Bit).Value = blnUseComponentPrice
                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    .Parameters.Add("@ItemLookupCode", SqlDbType.NVarChar).Value = strItemLookupCode
                    ' Applies the same Nothing-to-NULL rule for Notes as every other overload.
                    If strNotes Is Nothing Then
                        .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                    End If
                    .Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                    .Parameters.Add("@CategoryID", SqlDbType.Int).Value = intCategoryID
                    .Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                    .Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                    .Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                    .Parameters.Add("@BarcodeFormat", SqlDbType.SmallInt).Value = shtBarcodeFormat
                    .Parameters.Add("@SubDescription1", SqlDbType.NVarChar).Value = strSubDescription1
                    .Parameters.Add("@SubDescription2", SqlDbType.NVarChar).Value = strSubDescription2
                    .Parameters.Add("@SubDescription3", SqlDbType.NVarChar).Value = strSubDescription3
                    .Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID

                    ' This is the only round trip. On a connection with a pending local
                    ' transaction, SqlClient throws here because the command carries no
                    ' Transaction, and that surfaces as an ApplicationException.
                    .ExecuteNonQuery()

                End With

            End Using

        Catch ex As System.Threading.ThreadAbortException

            ' Passes thread aborts through unwrapped.
            Throw

        Catch ex As Exception

            ' The connection stays open after a failure, so the caller still owns its cleanup.
            Throw New ApplicationException( _
                "clsDbItemClass.Insert: " & _
                "Error inserting record to table ""ItemClass"": " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' This is the transactional generated-ID insert. stTransaction must belong to scConnection and
    ''' still be pending, and both the INSERT and the identity read are enlisted in it. Whether the
    ''' row stays depends on the caller's later Commit or Rollback; after a rollback, the returned
    ''' ID names no row.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal strDescription As String, _
        ByVal shtDimensions As Int16, _
        ByVal strTitle1 As String, _
        ByVal strTitle2 As String, _
        ByVal strTitle3 As String, _
        ByVal shtClassType As Int16, _
        ByVal blnUseComponentPrice As Boolean, _
        ByVal intHQID As Integer, _
        ByVal strItemLookupCode As String, _
        ByVal strNotes As String, _
        ByVal intDepartmentID As Integer, _
        ByVal intCategoryID As Integer, _
        ByVal decPrice As Decimal, _
        ByVal decCost As Decimal, _
        ByVal intSupplierID As Integer, _
        ByVal shtBarcodeFormat As Int16, _
        ByVal strSubDescription1 As String, _
        ByVal strSubDescription2 As String, _
        ByVal strSubDescription3 As String, _
        ByVal intTaxID As Integer) As Integer

        Dim strSQL As String

        ' The Try covers only the two commands; the transaction and connection are left as the
        ' caller passed them.
        Try

            strSQL = "INSERT " & _
                        "INTO [ItemClass] " & _
                        "([Description], " & _
                        "[Dimensions], " & _
                        "[Title1], " & _
                        "[Title2], " & _
                        "[Title3], " & _
                        "[ClassType], " & _
                        "[UseComponentPrice], " & _
                        "[HQID], " & _
                        "[ItemLookupCode], " & _
                        "[Notes], " & _
                        "[DepartmentID], " & _
                        "[CategoryID], " & _
                        "[Price], " & _
                        "[Cost], " & _
                        "[SupplierID], " & _
                        "[BarcodeFormat], " & _
                        "[SubDescription1], " & _
                        "[SubDescription2], " & _
                        "[SubDescription3], " & _
                        "[TaxID]) " & _
                        "VALUES " & _
                        "(@Description, " & _
                        "@Dimensions, " & _
                        "@Title1, " & _
                        "@Title2, " & _
                        "@Title3, " & _
                        "@ClassType, " & _
                        "@UseComponentPrice, " & _
                        "@HQID, " & _
                        "@ItemLookupCode, " & _
                        "@Notes, " & _
                        "@DepartmentID, " & _
                        "@CategoryID, " & _
                        "@Price, " & _
                        "@Cost, " & _
                        "@SupplierID, " & _
                        "@BarcodeFormat, " & _
                        "@SubDescription1, " & _
                        "@SubDescription2, " & _
                        "@SubDescription3, " & _
                        "@TaxID)"


            ' Insert the record for this class with a sql command

            Using scCommand As New SqlCommand( _
                strSQL, _
                scConnection, _
                stTransaction)

                ' The three-argument constructor above sets both Connection and Transaction.
                ' Leaving out the transaction would make SqlClient refuse the command while the
                ' transaction is pending.
                With scCommand

                    ' Uses the same 15-second limit as the other overloads.
                    .CommandTimeout = 15

                    .Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    .Parameters.Add("@Dimensions", SqlDbType.SmallInt).Value = shtDimensions
                    .Parameters.Add("@Title1", SqlDbType.NVarChar).Value = strTitle1
                    .Parameters.Add("@Title2", SqlDbType.NVarChar).Value = strTitle2
                    .Parameters.Add("@Title3", SqlDbType.NVarChar).Value = strTitle3
                    .Parameters.Add("@ClassType", SqlDbType.SmallInt).Value = shtClassType
                    .Parameters.Add("@UseComponentPrice", SqlDbType.Bit).Value = blnUseComponentPrice
                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    .Parameters.Add("@ItemLookupCode", SqlDbType.NVarChar).Value = strItemLookupCode
                    ' Applies the same Nothing-to-NULL rule for Notes as every other overload.
                    If strNotes Is Nothing Then
                        .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                    End If
                    .Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                    .Parameters.Add("@CategoryID", SqlDbType.Int).Value = intCategoryID
                    .Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                    .Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                    .Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                    .Parameters.Add("@BarcodeFormat", SqlDbType.SmallInt).Value = shtBarcodeFormat
                    .Parameters.Add("@SubDescription1", SqlDbType.NVarChar).Value = strSubDescription1
                    .Parameters.Add("@SubDescription2", SqlDbType.NVarChar).Value = strSubDescription2
                    .Parameters.Add("@SubDescription3", SqlDbType.NVarChar).Value = strSubDescription3
                    .Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID

                    ' The row is written inside stTransaction and becomes permanent only when the
                    ' caller commits.
                    .ExecuteNonQuery()

                End With

            End Using

            ' Get the id of the new item

            Using cmd As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' The identity read must also carry stTransaction under the same SqlClient rule.
                ' Running on the same session straight after the insert, it returns the ID that
                ' was just generated.
                cmd.CommandTimeout = 15
                ' The conversion follows the same rule as the other generated-ID overloads: DBNull
                ' or an overflowing value throws into the Catch.
                Insert = CInt(cmd.ExecuteScalar())
            End Using

        Catch ex As System.Threading.ThreadAbortException

            ' Passes thread aborts through unwrapped.
            Throw

        Catch ex As Exception

            ' This method never calls Commit or Rollback. On a timeout or any other failure, the
            ' caller receives the wrapped exception and decides the transaction's fate.
            Throw New ApplicationException( _
                "clsDbItemClass.Insert: " & _
                "Error inserting record to table ""ItemClass"": " & ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' This is the most caller-controlled form: the caller picks the ID, owns the open connection
    ''' and the pending transaction, and commits or rolls back afterwards. A rejected ID surfaces as
    ''' an ApplicationException, and the transaction is neither committed nor rolled back here.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intID As Integer, _
        ByVal strDescription As String, _
        ByVal shtDimensions As Int16, _
        ByVal strTitle1 As String, _
        ByVal strTitle2 As String, _
        ByVal strTitle3 As String, _
        ByVal shtClassType As Int16, _
        ByVal blnUseComponentPrice As Boolean, _
        ByVal intHQID As Integer, _
        ByVal strItemLookupCode As String, _
        ByVal strNotes As String, _
        ByVal intDepartmentID As Integer, _
        ByVal intCategoryID As Integer, _
        ByVal decPrice As Decimal, _
        ByVal decCost As Decimal, _
        ByVal intSupplierID As Integer, _
        ByVal shtBarcodeFormat As Int16, _
        ByVal strSubDescription1 As String, _
        ByVal strSubDescription2 As String, _
        ByVal strSubDescription3 As String, _
        ByVal intTaxID As Integer)

        Dim strSQL As String

        ' The Try covers only the statement; the transaction is not touched on either path.
        Try

            strSQL = "INSERT " & _
                        "INTO [ItemClass] " & _
                        "([ID], " & _
                        "[Description], " & _
                        "[Dimensions], " & _
                        "[Title1], " & _
                        "[Title2], " & _
                        "[Title3], " & _
                        "[ClassType], " & _
                        "[UseComponentPrice], " & _
                        "[HQID], " & _
                        "[ItemLookupCode], " & _
                        "[Notes], " & _
                        "[DepartmentID], " & _
                        "[CategoryID], " & _
                        "[Price], " & _
                        "[Cost], " & _
                        "[SupplierID], " & _
                        "[BarcodeFormat], " & _
                        "[SubDescription1], " & _
                        "[SubDescription2], " & _
                        "[SubDescription3], " & _
                        "[TaxID]) " & _
                        "VALUES " & _
                        "(@ID, " & _
                        "@Description, " & _
                        "@Dimensions, " & _
                        "@Title1, " & _
                        "@Title2, " & _
                        "@Title3, " & _
                        "@ClassType, " & _
                        "@UseComponentPrice, " & _
                        "@HQID, " & _
                        "@ItemLookupCode, " & _
                        "@Notes, " & _
                        "@DepartmentID, " & _
                        "@CategoryID, " & _
                        "@Price, " & _
                        "@Cost, " & _
                        "@SupplierID, " & _
                        "@BarcodeFormat, " & _
                        "@SubDescription1, " & _
                        "@SubDescription2, " & _
                        "@SubDescription3, " & _
                        "@TaxID)"


            ' Insert the record for this class with a sql command

            Using scCommand As New SqlCommand( _
                strSQL, _
                scConnection, _
                stTransaction)

                ' The command was built with stTransaction for the same SqlClient rule as the
                ' generated-ID transactional overload.
                With scCommand

                    ' Uses the same 15-second limit as the other overloads.
                    .CommandTimeout = 15

                    ' No read-back follows, so intID is the caller's only record of the new row's
                    ' key.
                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    .Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    .Parameters.Add("@Dimensions", SqlDbType.SmallInt).Value = shtDimensions
                    .Parameters.Add("@Title1", SqlDbType.NVarChar).Value = strTitle1
                    .Parameters.Add("@Title2", SqlDbType.NVarChar).Value = strTitle2
                    .Parameters.Add("@Title3", SqlDbType.NVarChar).Value = strTitle3
                    .Parameters.Add("@ClassType", SqlDbType.SmallInt).Value = shtClassType
                    .Parameters.Add("@UseComponentPrice", SqlDbType.Bit).Value = blnUseComponentPrice
                    .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    .Parameters.Add("@ItemLookupCode", SqlDbType.NVarChar).Value = strItemLookupCode
                    ' Applies the same Nothing-to-NULL rule for Notes as every other overload.
                    If strNotes Is Nothing Then
                        .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                    End If
                    .Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                    .Parameters.Add("@CategoryID", SqlDbType.Int).Value = intCategoryID
                    .Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                    .Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                    .Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                    .Parameters.Add("@BarcodeFormat", SqlDbType.SmallInt).Value = shtBarcodeFormat
                    .Parameters.Add("@SubDescription1", SqlDbType.NVarChar).Value = strSubDescription1
                    .Parameters.Add("@SubDescription2", SqlDbType.NVarChar).Value = strSubDescription2
                    .Parameters.Add("@SubDescription3", SqlDbType.NVarChar).Value = strSubDescription3
                    .Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID

                    ' The single write is enlisted in stTransaction and is undone if the caller
                    ' rolls back.
                    .ExecuteNonQuery()

                End With

            End Using

        Catch ex As System.Threading.ThreadAbortException

            ' Passes thread aborts through unwrapped, as in every overload.
            Throw

        Catch ex As Exception

            ' Uses the same wrapping as every overload. The transaction stays pending after a
            ' failure until the caller commits or rolls it back.
            Throw New ApplicationException( _
                "clsDbItemClass.Insert: " & _
                "Error inserting record to table ""ItemClass"": " & ex.Message, ex)

        End Try
    End Sub

End Class
