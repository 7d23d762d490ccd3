' Writes one row to the PhysicalInventoryEntry table through six Insert overloads. All six share
' the same column list and parameter binding. They differ only in who supplies the connection,
' whether a transaction is attached, and whether the caller gives the ID. The overloads without an
' ID run the INSERT and then read @@Identity on the same connection to return the new key; the
' ones taking an ID return nothing. The first two open and dispose their own connection from
' Settings.RmsConnectionString, while the other four use the caller's connection, which must
' already be open and is left open. Any failure other than a thread abort is rethrown as an
' ApplicationException that carries the original exception, and no state is kept between calls.
Partial Friend NotInheritable Class clsDbPhysicalInventoryEntry


    '''--  --------------------------------------------------------------
    ''' <summary>
    '''   Insert record to table "PhysicalInventoryEntry".
    ''' </summary>
    '''--  --------------------------------------------------------------
    Friend Shared Function Insert(ByVal intStoreID As Integer, _
    ByVal intPhysicalInventoryID As Integer, _
    ByVal intReasonCodeID As Integer, _
    ByVal dtCountTime As Nullable(Of DateTime), _
    ByVal intItemID As Integer, _
    ByVal strBinLocation As String, _
    ByVal decPrice As Decimal, _
    ByVal decCost As Decimal, _
    ByVal dblQuantityCounted As Double, _
    ByVal dblQuantitySold As Double, _
    ByVal dblQuantityReturned As Double, _
    ByVal dblQuantityXferIn As Double, _
    ByVal dblQuantityXferOut As Double, _
    ByVal dblQuantityAdjusted As Double, _
    ByVal dblQuantityToOffline As Double, _
    ByVal dblQuantityFromOffline As Double, _
    ByVal dblQuantityRefreshed As Double) As Integer

        ' The insert and the identity read sit in one Try, so a failure at either step surfaces as
        ' the same ApplicationException. With no transaction the INSERT commits on its own. If the
        ' later SELECT fails, the row already exists even though the caller gets an exception and
        ' no ID.
        Try
            ' The column list and the VALUES list each hold 17 entries in matching order. Adding a
            ' column means adding it to both lists and binding a parameter with the same name.
            ' SqlClient matches placeholders by name, not by their position in Parameters.
            Const SQL As String _
            = "INSERT INTO [PhysicalInventoryEntry] " _
            & "([StoreID], " _
            & "[PhysicalInventoryID], " _
            & "[ReasonCodeID], " _
            & "[CountTime], " _
            & "[ItemID], " _
            & "[BinLocation], " _
            & "[Price], " _
            & "[Cost], " _
            & "[QuantityCounted], " _
            & "[QuantitySold], " _
            & "[QuantityReturned], " _
            & "[QuantityXferIn], " _
            & "[QuantityXferOut], " _
            & "[QuantityAdjusted], " _
            & "[QuantityToOffline], " _
            & "[QuantityFromOffline], " _
            & "[QuantityRefreshed]) " _
            & "VALUES " _
            & "(@StoreID, " _
            & "@PhysicalInventoryID, " _
            & "@ReasonCodeID, " _
            & "@CountTime, " _
            & "@ItemID, " _
            & "@BinLocation, " _
            & "@Price, " _
            & "@Cost, " _
            & "@QuantityCounted, " _
            & "@QuantitySold, " _
            & "@QuantityReturned, " _
            & "@QuantityXferIn, " _
            & "@QuantityXferOut, " _
            & "@QuantityAdjusted, " _
            & "@QuantityToOffline, " _
            & "@QuantityFromOffline, " _
            & "@QuantityRefreshed)"

            ' Each call opens one connection and the Using disposes it even when an exception
            ' leaves the block early.
            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmDb As New SqlClient.SqlCommand(SQL, cnDb)
                    ' Fifteen seconds instead of SqlClient's default of 30. A statement that runs
                    ' longer raises a SqlException, which the Catch below wraps.
                    cmDb.CommandTimeout = 15
                    cmDb.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cmDb.Parameters.Add("@PhysicalInventoryID", SqlDbType.Int).Value = intPhysicalInventoryID
                    cmDb.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                    ' An empty Nullable boxes to Nothing, and a parameter whose value is Nothing
                    ' counts as not supplied, so DBNull.Value is bound explicitly to store SQL
                    ' NULL. With a value, the DateTime must fall inside the SQL datetime range;
                    ' DateTime.MinValue, for example, fails.
                    If (Not dtCountTime.HasValue) Then
                        cmDb.Parameters.Add("@CountTime", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmDb.Parameters.Add("@CountTime", SqlDbType.DateTime).Value = dtCountTime
                    End If
                    cmDb.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    ' No size is given, so SqlClient sizes the parameter from the string's length.
                    ' A Nothing string is sent as a missing parameter rather than NULL and the
                    ' server rejects the statement, so callers must pass a string, possibly empty.
                    cmDb.Parameters.Add("@BinLocation", SqlDbType.NVarChar).Value = strBinLocation
                    ' Money keeps four decimal places; a Decimal outside the money range fails,
                    ' and the error is wrapped below like any other.
                    cmDb.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                    cmDb.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                    ' Float is the 8-byte floating type and matches Double, so fractional
                    ' quantities such as 2.5 are stored as given. The same holds for every
                    ' quantity parameter below.
                    cmDb.Parameters.Add("@QuantityCounted", SqlDbType.Float).Value = dblQuantityCounted
                    cmDb.Parameters.Add("@QuantitySold", SqlDbType.Float).Value = dblQuantitySold
                    cmDb.Parameters.Add("@QuantityReturned", SqlDbType.Float).Value = dblQuantityReturned
                    cmDb.Parameters.Add("@QuantityXferIn", SqlDbType.Float).Value = dblQuantityXferIn
                    cmDb.Parameters.Add("@QuantityXferOut", SqlDbType.Float).Value = dblQuantityXferOut
                    cmDb.Parameters.Add("@QuantityAdjusted", SqlDbType.Float).Value = dblQuantityAdjusted
                    cmDb.Parameters.Add("@QuantityToOffline", SqlDbType.Float).Value = dblQuantityToOffline
                    cmDb.Parameters.Add("@QuantityFromOffline", SqlDbType.Float).Value = dblQuantityFromOffline
                    cmDb.Parameters.Add("@QuantityRefreshed", SqlDbType.Float).Value = dblQuantityRefreshed

                    ' The affected-row count is ignored; a failed insert is seen only through the
                    ' exception it raises.
                    cmDb.ExecuteNonQuery()
                End Using ' cmDb

                ' @@Identity is kept per session, so it must run on this same open connection
                ' right after the insert. On another connection it would not see this row's value.
                ' It returns the last identity produced by the session in any scope.
                Using cmDb As New SqlClient.SqlCommand("SELECT @@Identity", cnDb)
                    cmDb.CommandTimeout = 15
                    ' ExecuteScalar returns the identity as a Decimal, and CInt turns it into an
                    ' Integer, e.g. 1042D becomes 1042. If no identity was produced the result is
                    ' DBNull and CInt throws, and a value above Int32.MaxValue overflows; both end
                    ' in the ApplicationException below. Assigning to Insert sets the function's
                    ' return value.
                    Insert = CInt(cmDb.ExecuteScalar())
                End Using

                ' The Using also disposes the connection, so it ends closed whether or not this
                ' line is reached.
                cnDb.Close()
            End Using ' cnDb
        Catch ex As System.Threading.ThreadAbortException
            ' Rethrown unchanged so a thread abort keeps its own type instead of being caught by
            ' the general handler below and wrapped.
            Throw
        Catch ex As Exception
            ' The message prefixes the method and table to the inner message. The original
            ' exception is kept as InnerException, so details such as a SqlException's error
            ' number stay reachable.
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.Insert: Error inserting " _
            & "record to table ""PhysicalInventoryEntry"": " _
            & ex.Message, ex)
        End Try

    End Function


    '''--  --------------------------------------------------------------
    ''' <summary>
    '''   Insert record to table "PhysicalInventoryEntry".
    ''' </summary>
    '''--  --------------------------------------------------------------
    Friend Shared Sub Insert(ByVal intID As Integer, _
    ByVal intStoreID As Integer, _
    ByVal intPhysicalInventoryID As Integer, _
    ByVal intReasonCodeID As Integer, _
    ByVal dtCountTime As Nullable(Of DateTime), _
    ByVal intItemID As Integer, _
    ByVal strBinLocation As String, _
    ByVal decPrice As Decimal, _
    ByVal decCost As Decimal, _
    ByVal dblQuantityCounted As Double, _
    ByVal dblQuantitySold As Double, _
    ByVal dblQuantityReturned As Double, _
    ByVal dblQuantityXferIn As Double, _
    ByVal dblQuantityXferOut As Double, _
    ByVal dblQuantityAdjusted As Double, _
    ByVal dblQuantityToOffline As Double, _
    ByVal dblQuantityFromOffline As Double, _
    ByVal dblQuantityRefreshed As Double)

        ' Same flow as the first overload minus the identity read. The caller decides the key and
        ' gets nothing back, so once the INSERT finishes there is no later step that can fail.
        Try
            ' Eighteen columns here, with ID first. No check for an existing ID is made; a clash
            ' or a rejected explicit value on the ID column is reported by the server and arrives
            ' as the wrapped ApplicationException.
            Const SQL As String _
            = "INSERT INTO [PhysicalInventoryEntry] " _
            & "([ID], " _
            & "[StoreID], " _
            & "[PhysicalInventoryID], " _
            & "[ReasonCodeID], " _
            & "[CountTime], " _
            & "[ItemID], " _
            & "[BinLocation], " _
            & "[Price], " _
            & "[Cost], " _
            & "[QuantityCounted], " _
            & "[QuantitySold], " _
            & "[QuantityReturned], " _
            & "[QuantityXferIn], " _
            & "[QuantityXferOut], " _
            & "[QuantityAdjusted], " _
            & "[QuantityToOffline], " _
            & "[QuantityFromOffline], " _
            & "[QuantityRefreshed]) " _
            & "VALUES " _
            & "(@ID, " _
            & "@StoreID, " _
            & "@PhysicalInventoryID, " _
            & "@ReasonCodeID, " _
            & "@CountTime, " _
            & "@ItemID, " _
            & "@BinLocation, " _
            & "@Price, " _
            & "@Cost, " _
            & "@QuantityCounted, " _
            & "@QuantitySold, " _
            & "@QuantityReturned, " _
            & "@QuantityXferIn, " _
            & "@QuantityXferOut, " _
            & "@QuantityAdjusted, " _
            & "@QuantityToOffline, " _
            & "@QuantityFromOffline, " _
            & "@QuantityRefreshed)"

            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmDb As New SqlClient.SqlCommand(SQL, cnDb)
                    cmDb.CommandTimeout = 15
                    ' intID is bound exactly as given, so zero or negative values reach the server
                    ' unchanged.
                    cmDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmDb.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cmDb.Parameters.Add("@PhysicalInventoryID", SqlDbType.Int).Value = intPhysicalInventoryID
                    cmDb.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                    If (Not dtCountTime.HasValue) Then
                        ' Same rule as in the first overload: without a value the column gets SQL
                        ' NULL, never Nothing.
                        cmDb.Parameters.Add("@CountTime", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        cmDb.Parameters.Add("@CountTime", SqlDbType.DateTime).Value = dtCountTime
                    End If
                    cmDb.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                    cmDb.Parameters.Add("@BinLocation", SqlDbType.NVarChar).Value = strBinLocation
                    cmDb.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                    cmDb.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                    cmDb.Parameters.Add("@QuantityCounted", SqlDbType.Float).Value = dblQuantityCounted
                    cmDb.Parameters.Add("@QuantitySold", SqlDbType.Float).Value = dblQuantitySold
                    cmDb.Parameters.Add("@QuantityReturned", SqlDbType.Float).Value = dblQuantityReturned
                    cmDb.Parameters.Add("@QuantityXferIn", SqlDbType.Float).Value = dblQuantityXferIn
                    cmDb.Parameters.Add("@QuantityXferOut", SqlDbType.Float).Value = dblQuantityXferOut
                    cmDb.Parameters.Add("@QuantityAdjusted", SqlDbType.Float).Value = dblQuantityAdjusted
                    cmDb.Parameters.Add("@QuantityToOffline", SqlDbType.Float).Value = dblQuantityToOffline
                    cmDb.Parameters.Add("@QuantityFromOffline", SqlDbType.Float).Value = dblQuantityFromOffline
                    cmDb.Parameters.Add("@QuantityRefreshed", SqlDbType.Float).Value = dblQuantityRefreshed

                    ' Without a transaction the row is committed when this statement completes.
                    cmDb.ExecuteNonQuery()
                End Using ' cmDb

                ' Closing here, like the Dispose that follows, returns nothing to the caller; only
                ' the exception path reports failure.
                cnDb.Close()
            End Using ' cnDb
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Same text as the identity-returning overload, so a message alone does not show which
            ' overload failed; the stack trace of the wrapped exception does.
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.Insert: Error inserting " _
            & "record to table ""PhysicalInventoryEntry"": " _
            & ex.Message, ex)
        End Try

    End Sub


    '''--  --------------------------------------------------------------
    ''' <summary>
    '''   Insert record to table "PhysicalInventoryEntry".
    ''' </summary>
    '''--  --------------------------------------------------------------
    Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, _
    ByVal intStoreID As Integer, _
    ByVal intPhysicalInventoryID As Integer, _
    ByVal intReasonCodeID As Integer, _
    ByVal dtCountTime As Nullable(Of DateTime), _
    ByVal intItemID As Integer, _
    ByVal strBinLocation As String, _
    ByVal decPrice As Decimal, _
    ByVal decCost As Decimal, _
    ByVal dblQuantityCounted As Double, _
    ByVal dblQuantitySold As Double, _
    ByVal dblQuantityReturned As Double, _
    ByVal dblQuantityXferIn As Double, _
    ByVal dblQuantityXferOut As Double, _
    ByVal dblQuantityAdjusted As Double, _
    ByVal dblQuantityToOffline As Double, _
    ByVal dblQuantityFromOffline As Double, _
    ByVal dblQuantityRefreshed As Double) As Integer

        ' Uses a connection the caller owns. It must already be open, is neither opened nor closed
        ' here, and stays with the caller after a failure.
        Try
            Const SQL As String _
            = "INSERT INTO [PhysicalInventoryEntry] " _
            & "([StoreID], " _
            & "[PhysicalInventoryID], " _
            & "[ReasonCodeID], " _
            & "[CountTime], " _
            & "[ItemID], " _
            & "[BinLocation], " _
            & "[Price], " _
            & "[Cost], " _
            & "[QuantityCounted], " _
            & "[QuantitySold], " _
            & "[QuantityReturned], " _
            & "[QuantityXferIn], " _
            & "[QuantityXferOut], " _
            & "[QuantityAdjusted], " _
            & "[QuantityToOffline], " _
            & "[QuantityFromOffline], " _
            & "[QuantityRefreshed]) " _
            & "VALUES " _
            & "(@StoreID, " _
            & "@PhysicalInventoryID, " _
            & "@ReasonCodeID, " _
            & "@CountTime, " _
            & "@ItemID, " _
            & "@BinLocation, " _
            & "@Price, " _
            & "@Cost, " _
            & "@QuantityCounted, " _
            & "@QuantitySold, " _
            & "@QuantityReturned, " _
            & "@QuantityXferIn, " _
            & "@QuantityXferOut, " _
            & "@QuantityAdjusted, " _
            & "@QuantityToOffline, " _
            & "@QuantityFromOffline, " _
            & "@QuantityRefreshed)"

            ' The command is bound only to scConnection. If the caller has begun a SqlTransaction
            ' on it, SqlClient refuses to run a command without that transaction and throws
            ' InvalidOperationException; the overloads taking stTransaction cover that case.
            Using cmDb As New SqlClient.SqlCommand(SQL, scConnection)
                cmDb.CommandTimeout = 15
                cmDb.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmDb.Parameters.Add("@PhysicalInventoryID", SqlDbType.Int).Value = intPhysicalInventoryID
                cmDb.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                ' An empty Nullable is sent as DBNull, since a Nothing value would be treated as a
                ' missing parameter.
                If (Not dtCountTime.HasValue) Then
                    cmDb.Parameters.Add("@CountTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmDb.Parameters.Add("@CountTime", SqlDbType.DateTime).Value = dtCountTime
                End If
                cmDb.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                ' A Nothing bin location fails here just as in the first overload; an empty string
                ' is accepted.
                cmDb.Parameters.Add("@BinLocation", SqlDbType.NVarChar).Value = strBinLocation
                cmDb.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                cmDb.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                cmDb.Parameters.Add("@QuantityCounted", SqlDbType.Float).Value = dblQuantityCounted
                cmDb.Parameters.Add("@QuantitySold", SqlDbType.Float).Value = dblQuantitySold
                cmDb.Parameters.Add("@QuantityReturned", SqlDbType.Float).Value = dblQuantityReturned
                cmDb.Parameters.Add("@QuantityXferIn", SqlDbType.Float).Value = dblQuantityXferIn
                cmDb.Parameters.Add("@QuantityXferOut", SqlDbType.Float).Value = dblQuantityXferOut
                cmDb.Parameters.Add("@QuantityAdjusted", SqlDbType.Float).Value = dblQuantityAdjusted
                cmDb.Parameters.Add("@QuantityToOffline", SqlDbType.Float).Value = dblQuantityToOffline
                cmDb.Parameters.Add("@QuantityFromOffline", SqlDbType.Float).Value = dblQuantityFromOffline
                cmDb.Parameters.Add("@QuantityRefreshed", SqlDbType.Float).Value = dblQuantityRefreshed

                ' Commits on its own unless the caller's connection is inside a transaction, which
                ' this command would then be rejected for.
                cmDb.ExecuteNonQuery()
            End Using ' cmDb

            ' Reading on the caller's connection straight after the insert ties the returned value
            ' to this row. Any other identity insert made on this connection in between would
            ' change what @@Identity returns, and none happens here.
            Using cmDb As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                cmDb.CommandTimeout = 15
                ' Same conversion as in the first overload: DBNull or a value past Int32.MaxValue
                ' throws and is wrapped.
                Insert = CInt(cmDb.ExecuteScalar())
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort passes through unwrapped; the caller's connection is left in whatever
            ' state the abort found it.
            Throw
        Catch ex As Exception
            ' The connection is not closed on failure; the caller decides whether to keep using
            ' it.
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.Insert: Error inserting " _
            & "record to table ""PhysicalInventoryEntry"": " _
            & ex.Message, ex)
        End Try

    End Function


    '''--  --------------------------------------------------------------
    ''' <summary>
    '''   Insert record to table "PhysicalInventoryEntry".
    ''' </summary>
    '''--  --------------------------------------------------------------
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, _
    ByVal intID As Integer, _
    ByVal intStoreID As Integer, _
    ByVal intPhysicalInventoryID As Integer, _
    ByVal intReasonCodeID As Integer, _
    ByVal dtCountTime As Nullable(Of DateTime), _
    ByVal intItemID As Integer, _
    ByVal strBinLocation As String, _
    ByVal decPrice As Decimal, _
    ByVal decCost As Decimal, _
    ByVal dblQuantityCounted As Double, _
    ByVal dblQuantitySold As Double, _
    ByVal dblQuantityReturned As Double, _
    ByVal dblQuantityXferIn As Double, _
    ByVal dblQuantityXferOut As Double, _
    ByVal dblQuantityAdjusted As Double, _
    ByVal dblQuantityToOffline As Double, _
    ByVal dblQuantityFromOffline As Double, _
    ByVal dblQuantityRefreshed As Double)

        ' Caller's connection and caller-chosen ID. Nothing is returned and the connection stays
        ' open, so a series of rows can be written over one connection.
        Try
            Const SQL As String _
            = "INSERT INTO [PhysicalInventoryEntry] " _
            & "([ID], " _
            & "[StoreID], " _
            & "[PhysicalInventoryID], " _
            & "[ReasonCodeID], " _
            & "[CountTime], " _
            & "[ItemID], " _
            & "[BinLocation], " _
            & "[Price], " _
            & "[Cost], " _
            & "[QuantityCounted], " _
            & "[QuantitySold], " _
            & "[QuantityReturned], " _
            & "[QuantityXferIn], " _
            & "[QuantityXferOut], " _
            & "[QuantityAdjusted], " _
            & "[QuantityToOffline], " _
            & "[QuantityFromOffline], " _
            & "[QuantityRefreshed]) " _
            & "VALUES " _
            & "(@ID, " _
            & "@StoreID, " _
            & "@PhysicalInventoryID, " _
            & "@ReasonCodeID, " _
            & "@CountTime, " _
            & "@ItemID, " _
            & "@BinLocation, " _
            & "@Price, " _
            & "@Cost, " _
            & "@QuantityCounted, " _
            & "@QuantitySold, " _
            & "@QuantityReturned, " _
            & "@QuantityXferIn, " _
            & "@QuantityXferOut, " _
            & "@QuantityAdjusted, " _
            & "@QuantityToOffline, " _
            & "@QuantityFromOffline, " _
            & "@QuantityRefreshed)"

            ' The command is created without a transaction, so this overload works only while no
            ' local transaction is pending on scConnection.
            Using cmDb As New SqlClient.SqlCommand(SQL, scConnection)
                cmDb.CommandTimeout = 15
                ' The ID goes in as given; whether an explicit value is accepted for that column
                ' is decided by the server.
                cmDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmDb.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmDb.Parameters.Add("@PhysicalInventoryID", SqlDbType.Int).Value = intPhysicalInventoryID
                cmDb.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                ' Missing count time becomes SQL NULL through DBNull.Value.
                If (Not dtCountTime.HasValue) Then
                    cmDb.Parameters.Add("@CountTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmDb.Parameters.Add("@CountTime", SqlDbType.DateTime).Value = dtCountTime
                End If
                cmDb.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmDb.Parameters.Add("@BinLocation", SqlDbType.NVarChar).Value = strBinLocation
                cmDb.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                cmDb.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                cmDb.Parameters.Add("@QuantityCounted", SqlDbType.Float).Value = dblQuantityCounted
                cmDb.Parameters.Add("@QuantitySold", SqlDbType.Float).Value = dblQuantitySold
                cmDb.Parameters.Add("@QuantityReturned", SqlDbType.Float).Value = dblQuantityReturned
                cmDb.Parameters.Add("@QuantityXferIn", SqlDbType.Float).Value = dblQuantityXferIn
                cmDb.Parameters.Add("@QuantityXferOut", SqlDbType.Float).Value = dblQuantityXferOut
                cmDb.Parameters.Add("@QuantityAdjusted", SqlDbType.Float).Value = dblQuantityAdjusted
                cmDb.Parameters.Add("@QuantityToOffline", SqlDbType.Float).Value = dblQuantityToOffline
                cmDb.Parameters.Add("@QuantityFromOffline", SqlDbType.Float).Value = dblQuantityFromOffline
                cmDb.Parameters.Add("@QuantityRefreshed", SqlDbType.Float).Value = dblQuantityRefreshed

                ' This is the last step, so once it returns the row is written and nothing else
                ' here can fail.
                cmDb.ExecuteNonQuery()
            End Using ' cmDb
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Any SqlException from the insert, including a key clash, is wrapped with the same
            ' message prefix used by every overload.
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.Insert: Error inserting " _
            & "record to table ""PhysicalInventoryEntry"": " _
            & ex.Message, ex)
        End Try

    End Sub


    '''--  --------------------------------------------------------------
    ''' <summary>
    '''   Insert record to table "PhysicalInventoryEntry".
    ''' </summary>
    '''--  --------------------------------------------------------------
    Friend Shared Function Insert(ByVal scConnection As SqlClient.SqlConnection, _
    ByVal stTransaction As SqlClient.SqlTransaction, _
    ByVal intStoreID As Integer, _
    ByVal intPhysicalInventoryID As Integer, _
    ByVal intReasonCodeID As Integer, _
    ByVal dtCountTime As Nullable(Of DateTime), _
    ByVal intItemID As Integer, _
    ByVal strBinLocation As String, _
    ByVal decPrice As Decimal, _
    ByVal decCost As Decimal, _
    ByVal dblQuantityCounted As Double, _
    ByVal dblQuantitySold As Double, _
    ByVal dblQuantityReturned As Double, _
    ByVal dblQuantityXferIn As Double, _
    ByVal dblQuantityXferOut As Double, _
    ByVal dblQuantityAdjusted As Double, _
    ByVal dblQuantityToOffline As Double, _
    ByVal dblQuantityFromOffline As Double, _
    ByVal dblQuantityRefreshed As Double) As Integer

        ' Both commands enlist in stTransaction, which must have been begun on scConnection. The
        ' row stays uncommitted until the caller commits. A rollback removes it even though its ID
        ' has already been returned.
        Try
            Const SQL As String _
            = "INSERT INTO [PhysicalInventoryEntry] " _
            & "([StoreID], " _
            & "[PhysicalInventoryID], " _
            & "[ReasonCodeID], " _
            & "[CountTime], " _
            & "[ItemID], " _
            & "[BinLocation], " _
            & "[Price], " _
            & "[Cost], " _
            & "[QuantityCounted], " _
            & "[QuantitySold], " _
            & "[QuantityReturned], " _
            & "[QuantityXferIn], " _
            & "[QuantityXferOut], " _
            & "[QuantityAdjusted], " _
            & "[QuantityToOffline], " _
            & "[QuantityFromOffline], " _
            & "[QuantityRefreshed]) " _
            & "VALUES " _
            & "(@StoreID, " _
            & "@PhysicalInventoryID, " _
            & "@ReasonCodeID, " _
            & "@CountTime, " _
            & "@ItemID, " _
            & "@BinLocation, " _
            & "@Price, " _
            & "@Cost, " _
            & "@QuantityCounted, " _
            & "@QuantitySold, " _
            & "@QuantityReturned, " _
            & "@QuantityXferIn, " _
            & "@QuantityXferOut, " _
            & "@QuantityAdjusted, " _
            & "@QuantityToOffline, " _
            & "@QuantityFromOffline, " _
            & "@QuantityRefreshed)"

            ' Passing stTransaction is required whenever scConnection has a pending local
            ' transaction. A transaction begun on another connection makes SqlClient throw before
            ' anything is sent.
            Using cmDb As New SqlClient.SqlCommand(SQL, scConnection, stTransaction)
                cmDb.CommandTimeout = 15
                cmDb.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmDb.Parameters.Add("@PhysicalInventoryID", SqlDbType.Int).Value = intPhysicalInventoryID
                cmDb.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                ' As in every overload, no value maps to DBNull so the column is stored as NULL.
                If (Not dtCountTime.HasValue) Then
                    cmDb.Parameters.Add("@CountTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmDb.Parameters.Add("@CountTime", SqlDbType.DateTime).Value = dtCountTime
                End If
                cmDb.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                cmDb.Parameters.Add("@BinLocation", SqlDbType.NVarChar).Value = strBinLocation
                cmDb.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                cmDb.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                cmDb.Parameters.Add("@QuantityCounted", SqlDbType.Float).Value = dblQuantityCounted
                cmDb.Parameters.Add("@QuantitySold", SqlDbType.Float).Value = dblQuantitySold
                cmDb.Parameters.Add("@QuantityReturned", SqlDbType.Float).Value = dblQuantityReturned
                cmDb.Parameters.Add("@QuantityXferIn", SqlDbType.Float).Value = dblQuantityXferIn
                cmDb.Parameters.Add("@QuantityXferOut", SqlDbType.Float).Value = dblQuantityXferOut
                cmDb.Parameters.Add("@QuantityAdjusted", SqlDbType.Float).Value = dblQuantityAdjusted
                cmDb.Parameters.Add("@QuantityToOffline", SqlDbType.Float).Value = dblQuantityToOffline
                cmDb.Parameters.Add("@QuantityFromOffline", SqlDbType.Float).Value = dblQuantityFromOffline
                cmDb.Parameters.Add("@QuantityRefreshed", SqlDbType.Float).Value = dblQuantityRefreshed

                ' The insert holds its locks inside the caller's transaction until that
                ' transaction is committed or rolled back.
                cmDb.ExecuteNonQuery()
            End Using ' cmDb

            ' Also enlisted, since a command on this connection without the transaction would be
            ' refused. Being the same session, @@Identity sees the uncommitted insert.
            Using cmDb As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                cmDb.CommandTimeout = 15
                ' Identity values are not handed back after a rollback, so a rolled-back row's ID
                ' is skipped and the next insert gets a higher number.
                Insert = CInt(cmDb.ExecuteScalar())
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort leaves the transaction open; ending it is the caller's job.
            Throw
        Catch ex As Exception
            ' The transaction is neither committed nor rolled back here; after this exception the
            ' caller must end it.
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.Insert: Error inserting " _
            & "record to table ""PhysicalInventoryEntry"": " _
            & ex.Message, ex)
        End Try

    End Function


    '''--  --------------------------------------------------------------
    ''' <summary>
    '''   Insert record to table "PhysicalInventoryEntry".
    ''' </summary>
    '''--  --------------------------------------------------------------
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, _
    ByVal stTransaction As SqlClient.SqlTransaction, _
    ByVal intID As Integer, _
    ByVal intStoreID As Integer, _
    ByVal intPhysicalInventoryID As Integer, _
    ByVal intReasonCodeID As Integer, _
    ByVal dtCountTime As Nullable(Of DateTime), _
    ByVal intItemID As Integer, _
    ByVal strBinLocation As String, _
    ByVal decPrice As Decimal, _
    ByVal decCost As Decimal, _
    ByVal dblQuantityCounted As Double, _
    ByVal dblQuantitySold As Double, _
    ByVal dblQuantityReturned As Double, _
    ByVal dblQuantityXferIn As Double, _
    ByVal dblQuantityXferOut As Double, _
    ByVal dblQuantityAdjusted As Double, _
    ByVal dblQuantityToOffline As Double, _
    ByVal dblQuantityFromOffline As Double, _
    ByVal dblQuantityRefreshed As Double)

        ' Transactional form of the explicit-ID insert. Both the connection and the transaction
        ' belong to the caller, and the row becomes permanent only when the caller commits.
        Try
            Const SQL As String _
            = "INSERT INTO [PhysicalInventoryEntry] " _
            & "([ID], " _
            & "[StoreID], " _
            & "[PhysicalInventoryID], " _
            & "[ReasonCodeID], " _
            & "[CountTime], " _
            & "[ItemID], " _
            & "[BinLocation], " _
            & "[Price], " _
            & "[Cost], " _
            & "[QuantityCounted], " _
            & "[QuantitySold], " _
            & "[QuantityReturned], " _
            & "[QuantityXferIn], " _
            & "[QuantityXferOut], " _
            & "[QuantityAdjusted], " _
            & "[QuantityToOffline], " _
            & "[QuantityFromOffline], " _
            & "[QuantityRefreshed]) " _
            & "VALUES " _
            & "(@ID, " _
            & "@StoreID, " _
            & "@PhysicalInventoryID, " _
            & "@ReasonCodeID, " _
            & "@CountTime, " _
            & "@ItemID, " _
            & "@BinLocation, " _
            & "@Price, " _
            & "@Cost, " _
            & "@QuantityCounted, " _
            & "@QuantitySold, " _
            & "@QuantityReturned, " _
            & "@QuantityXferIn, " _
            & "@QuantityXferOut, " _
            & "@QuantityAdjusted, " _
            & "@QuantityToOffline, " _
            & "@QuantityFromOffline, " _
            & "@QuantityRefreshed)"

            ' The three-argument constructor enlists the command in stTransaction, which must come
            ' from scConnection.
            Using cmDb As New SqlClient.SqlCommand(SQL, scConnection, stTransaction)
                cmDb.CommandTimeout = 15
                ' The caller-chosen ID is checked only by the server, inside the transaction; a
                ' clash raises an error but does not end the transaction by itself.
                cmDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmDb.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmDb.Parameters.Add("@PhysicalInventoryID", SqlDbType.Int).Value = intPhysicalInventoryID
                cmDb.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
                If (Not dtCountTime.HasValue) Then
                    cmDb.Parameters.Add("@CountTime", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    cmDb.Parameters.Add("@CountTime", SqlDbType.DateTime).Value = dtCountTime
                End If
                cmDb.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
                ' A Nothing bin location still fails here, as a missing parameter.
                cmDb.Parameters.Add("@BinLocation", SqlDbType.NVarChar).Value = strBinLocation
                cmDb.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                cmDb.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                cmDb.Parameters.Add("@QuantityCounted", SqlDbType.Float).Value = dblQuantityCounted
                cmDb.Parameters.Add("@QuantitySold", SqlDbType.Float).Value = dblQuantitySold
                cmDb.Parameters.Add("@QuantityReturned", SqlDbType.Float).Value = dblQuantityReturned
                cmDb.Parameters.Add("@QuantityXferIn", SqlDbType.Float).Value = dblQuantityXferIn
                cmDb.Parameters.Add("@QuantityXferOut", SqlDbType.Float).Value = dblQuantityXferOut
                cmDb.Parameters.Add("@QuantityAdjusted", SqlDbType.Float).Value = dblQuantityAdjusted
                cmDb.Parameters.Add("@QuantityToOffline", SqlDbType.Float).Value = dblQuantityToOffline
                cmDb.Parameters.Add("@QuantityFromOffline", SqlDbType.Float).Value = dblQuantityFromOffline
                cmDb.Parameters.Add("@QuantityRefreshed", SqlDbType.Float).Value = dblQuantityRefreshed

                ' Nothing follows this statement, so the only outcomes are a pending inserted row
                ' or the wrapped exception below.
                cmDb.ExecuteNonQuery()
            End Using ' cmDb
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' As in the other transactional overload, the caller decides whether to roll back
            ' after this exception.
            Throw New ApplicationException("clsDbPhysicalInventoryEntry.Insert: Error inserting " _
            & "record to table ""PhysicalInventoryEntry"": " _
            & ex.Message, ex)
        End Try

    End Sub


End Class
