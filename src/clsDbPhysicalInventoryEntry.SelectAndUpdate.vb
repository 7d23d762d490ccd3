' Reads and writes rows of the PhysicalInventoryEntry table through parameterized SQL commands.
' The six Update overloads come in pairs: one form of each pair sets every data column from typed
' arguments. The other form builds its SET list from SqlParameter objects whose names, minus the
' leading '@', must equal column names. Each pair comes in three variants: one opens its own
' connection, one uses a caller's connection, and one uses a caller's connection plus a
' transaction. Both GetDataRow functions fill a clsDtPhysicalInventoryEntry table and return its
' first row as clsDrPhysicalInventoryEntry, or Nothing when no row is found. Every method rethrows
' thread aborts as they are and wraps every other failure in an ApplicationException that names
' the method and keeps the original as InnerException.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPhysicalInventoryEntry

#Region "  Public Methods  "

  ''' <summary>
  ''' Update a record in the PhysicalInventoryEntry table.
  ''' </summary>
  ''' <param name="intID">Uniquely identifies the record to update.</param>
  Friend Shared Sub Update(ByVal intID As Int32, ByVal intStoreID As Int32, ByVal intPhysicalInventoryID As Int32, ByVal intReasonCodeID As Int32, ByVal dtCountTime As Nullable(Of DateTime), ByVal intItemID As Int32, ByVal strBinLocation As String, ByVal decPrice As Decimal, ByVal decCost As Decimal, ByVal dblQuantityCounted As Double, ByVal dblQuantitySold As Double, ByVal dblQuantityReturned As Double, ByVal dblQuantityXferIn As Double, ByVal dblQuantityXferOut As Double, ByVal dblQuantityAdjusted As Double, ByVal dblQuantityToOffline As Double, ByVal dblQuantityFromOffline As Double, ByVal dblQuantityRefreshed As Double)
    ' Opens its own connection from Settings.RmsConnectionString, so the write stands alone and
    ' cannot join a caller's transaction. Every column except ID and DBTimeStamp is overwritten,
    ' so callers must pass the current values of any fields they do not mean to change.
    Try

      ' The row is matched on ID only. If no row has that ID, the statement affects zero rows and
      ' the call still returns normally, because the count from ExecuteNonQuery is discarded.
      Const strSQL As String = "UPDATE [PhysicalInventoryEntry] " & _
                               "SET [StoreID] = @StoreID, [PhysicalInventoryID] = @PhysicalInventoryID, [ReasonCodeID] = @ReasonCodeID, [CountTime] = @CountTime, " & _
                                   "[ItemID] = @ItemID, [BinLocation] = @BinLocation, [Price] = @Price, [Cost] = @Cost, [QuantityCounted] = @QuantityCounted, " & _
                                   "[QuantitySold] = @QuantitySold, [QuantityReturned] = @QuantityReturned, [QuantityXferIn] = @QuantityXferIn, " & _
                                   "[QuantityXferOut] = @QuantityXferOut, [QuantityAdjusted] = @QuantityAdjusted, [QuantityToOffline] = @QuantityToOffline, " & _
                                   "[QuantityFromOffline] = @QuantityFromOffline, [QuantityRefreshed] = @QuantityRefreshed " & _
                               "WHERE [ID] = @ID"

      ' Both objects are disposed when the block ends, even when an exception is thrown, so the
      ' connection is released whether or not the update succeeds.
      Using cnNorthwind As New SqlConnection(Settings.RmsConnectionString), cmSQL As New SqlCommand(strSQL, cnNorthwind)
        cnNorthwind.Open()
        ' Each command waits at most 15 seconds. A timeout raises a SqlException, which the
        ' general handler below wraps.
        cmSQL.CommandTimeout = 15

        ' @ID is added first, but SqlClient binds parameters by name, so the order of the Add
        ' calls need not follow the SQL text.
        cmSQL.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmSQL.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        cmSQL.Parameters.Add("@PhysicalInventoryID", SqlDbType.Int).Value = intPhysicalInventoryID
        cmSQL.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
        ' A Nullable with no value compares as Nothing here. Sending DBNull.Value stores SQL NULL;
        ' leaving Value as Nothing would instead make the parameter count as not supplied.
        If dtCountTime Is Nothing Then
          cmSQL.Parameters.Add("@CountTime", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmSQL.Parameters.Add("@CountTime", SqlDbType.DateTime).Value = dtCountTime.Value
        End If
        cmSQL.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        cmSQL.Parameters.Add("@BinLocation", SqlDbType.NVarChar).Value = strBinLocation
        ' Decimal price and cost are sent as money, a type that holds four decimal places.
        cmSQL.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
        cmSQL.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
        ' Quantities are Double and go out as float, so fractional counts such as 2.5 are kept.
        cmSQL.Parameters.Add("@QuantityCounted", SqlDbType.Float).Value = dblQuantityCounted
        cmSQL.Parameters.Add("@QuantitySold", SqlDbType.Float).Value = dblQuantitySold
        cmSQL.Parameters.Add("@QuantityReturned", SqlDbType.Float).Value = dblQuantityReturned
        cmSQL.Parameters.Add("@QuantityXferIn", SqlDbType.Float).Value = dblQuantityXferIn
        cmSQL.Parameters.Add("@QuantityXferOut", SqlDbType.Float).Value = dblQuantityXferOut
        cmSQL.Parameters.Add("@QuantityAdjusted", SqlDbType.Float).Value = dblQuantityAdjusted
        cmSQL.Parameters.Add("@QuantityToOffline", SqlDbType.Float).Value = dblQuantityToOffline
        cmSQL.Parameters.Add("@QuantityFromOffline", SqlDbType.Float).Value = dblQuantityFromOffline
        cmSQL.Parameters.Add("@QuantityRefreshed", SqlDbType.Float).Value = dblQuantityRefreshed

        cmSQL.ExecuteNonQuery()

        ' This is the normal-path close. On an exception, disposal at the end of the Using block
        ' closes the connection instead.
        cnNorthwind.Close()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      ' Rethrowing unchanged keeps the general handler below from turning a thread abort into an
      ' ApplicationException, so callers still see the abort type.
      Throw
    Catch ex As Exception
      ' The message puts the method and table name in front of the original text. For a timeout,
      ' for example, it reads the fixed prefix followed by the SqlException message, with that
      ' exception kept as InnerException.
      Throw New ApplicationException("clsDbPhysicalInventoryEntry.Update: Error updating record in table ""PhysicalInventoryEntry"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Update a record in the PhysicalInventoryEntry table.
  ''' </summary>
  ''' <param name="intID">Uniquely identifies the record to update.</param>
  Friend Shared Sub Update(ByVal intID As Int32, ByVal ParamArray aspParams() As SqlParameter)
    ' Changes only the columns named by aspParams and leaves the rest of the row as it is. At
    ' least one parameter is needed, because the SET list comes only from them. "@ID" must not be
    ' among them, since it is added separately for the WHERE clause.
    Try

      Dim alsParams As New List(Of String)
      For Each spParam As SqlParameter In aspParams
        ' The name check runs before any connection is opened, so a misnamed parameter fails
        ' early. Its ApplicationException is caught by the general handler below and wrapped a
        ' second time.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' Each parameter name doubles as the column name, so "@Cost" becomes "[Cost] = @Cost". The
        ' name must therefore be an existing column of the table.
        alsParams.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next

      ' For example, parameters @QuantityCounted and @Cost give "UPDATE [PhysicalInventoryEntry]
      ' SET [QuantityCounted] = @QuantityCounted, [Cost] = @Cost WHERE [ID] = @ID".
      Dim strSQL As String = "UPDATE [PhysicalInventoryEntry] " & _
                             "SET " & String.Join(", ", alsParams.ToArray) & " " & _
                             "WHERE [ID] = @ID"

      Using cnNorthwind As New SqlConnection(Settings.RmsConnectionString), _
            cmSQL As New SqlCommand(strSQL, cnNorthwind)
        cnNorthwind.Open()
        cmSQL.CommandTimeout = 15

        cmSQL.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        ' The caller's SqlParameter objects are attached to this command's collection. ADO.NET
        ' lets a parameter belong to only one collection at a time, so the same instances cannot
        ' go into another command while this one holds them.
        cmSQL.Parameters.AddRange(aspParams)

        cmSQL.ExecuteNonQuery()

        cnNorthwind.Close()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPhysicalInventoryEntry.Update: Error updating record in table ""PhysicalInventoryEntry"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Update a record in the PhysicalInventoryEntry table.
  ''' </summary>
  ''' <param name="intID">Uniquely identifies the record to update.</param>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Int32, ByVal intStoreID As Int32, ByVal intPhysicalInventoryID As Int32, ByVal intReasonCodeID As Int32, ByVal dtCountTime As Nullable(Of DateTime), ByVal intItemID As Int32, ByVal strBinLocation As String, ByVal decPrice As Decimal, ByVal decCost As Decimal, ByVal dblQuantityCounted As Double, ByVal dblQuantitySold As Double, ByVal dblQuantityReturned As Double, ByVal dblQuantityXferIn As Double, ByVal dblQuantityXferOut As Double, ByVal dblQuantityAdjusted As Double, ByVal dblQuantityToOffline As Double, ByVal dblQuantityFromOffline As Double, ByVal dblQuantityRefreshed As Double)
    ' Uses the caller's connection, which must already be open; this method neither opens nor
    ' closes it. If that connection has a pending local transaction, this overload fails because
    ' the command is not enlisted, so the transaction overload is needed in that case.
    Try

      Const strSQL As String = "UPDATE [PhysicalInventoryEntry] " & _
                               "SET [StoreID] = @StoreID, [PhysicalInventoryID] = @PhysicalInventoryID, [ReasonCodeID] = @ReasonCodeID, [CountTime] = @CountTime, " & _
                                   "[ItemID] = @ItemID, [BinLocation] = @BinLocation, [Price] = @Price, [Cost] = @Cost, [QuantityCounted] = @QuantityCounted, " & _
                                   "[QuantitySold] = @QuantitySold, [QuantityReturned] = @QuantityReturned, [QuantityXferIn] = @QuantityXferIn, " & _
                                   "[QuantityXferOut] = @QuantityXferOut, [QuantityAdjusted] = @QuantityAdjusted, [QuantityToOffline] = @QuantityToOffline, " & _
                                   "[QuantityFromOffline] = @QuantityFromOffline, [QuantityRefreshed] = @QuantityRefreshed " & _
                               "WHERE [ID] = @ID"

      ' Only the command is disposed here, so the caller's connection stays open for further
      ' calls.
      Using cmSQL As New SqlCommand(strSQL, scConnection)
        cmSQL.CommandTimeout = 15

        cmSQL.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmSQL.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        cmSQL.Parameters.Add("@PhysicalInventoryID", SqlDbType.Int).Value = intPhysicalInventoryID
        cmSQL.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
        ' This is the same null mapping as in the self-connected overload: an empty Nullable
        ' writes NULL to CountTime.
        If dtCountTime Is Nothing Then
          cmSQL.Parameters.Add("@CountTime", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmSQL.Parameters.Add("@CountTime", SqlDbType.DateTime).Value = dtCountTime.Value
        End If
        cmSQL.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        cmSQL.Parameters.Add("@BinLocation", SqlDbType.NVarChar).Value = strBinLocation
        cmSQL.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
        cmSQL.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
        cmSQL.Parameters.Add("@QuantityCounted", SqlDbType.Float).Value = dblQuantityCounted
        cmSQL.Parameters.Add("@QuantitySold", SqlDbType.Float).Value = dblQuantitySold
        cmSQL.Parameters.Add("@QuantityReturned", SqlDbType.Float).Value = dblQuantityReturned
        cmSQL.Parameters.Add("@QuantityXferIn", SqlDbType.Float).Value = dblQuantityXferIn
        cmSQL.Parameters.Add("@QuantityXferOut", SqlDbType.Float).Value = dblQuantityXferOut
        cmSQL.Parameters.Add("@QuantityAdjusted", SqlDbType.Float).Value = dblQuantityAdjusted
        cmSQL.Parameters.Add("@QuantityToOffline", SqlDbType.Float).Value = dblQuantityToOffline
        cmSQL.Parameters.Add("@QuantityFromOffline", SqlDbType.Float).Value = dblQuantityFromOffline
        cmSQL.Parameters.Add("@QuantityRefreshed", SqlDbType.Float).Value = dblQuantityRefreshed

        ' As in the other overloads, a missing ID affects no rows and raises no error.
        cmSQL.ExecuteNonQuery()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPhysicalInventoryEntry.Update: Error updating record in table ""PhysicalInventoryEntry"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Update a record in the PhysicalInventoryEntry table.
  ''' </summary>
  ''' <param name="intID">Uniquely identifies the record to update.</param>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Int32, ByVal ParamArray aspParams() As SqlParameter)
    ' Combines the caller-owned open connection with a column list built from aspParams. The same
    ' rules apply: every name needs a leading '@', there must be at least one parameter, and "@ID"
    ' is excluded.
    Try

      Dim alsParams As New List(Of String)
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        alsParams.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next

      Dim strSQL As String = "UPDATE [PhysicalInventoryEntry] " & _
                             "SET " & String.Join(", ", alsParams.ToArray) & " " & _
                             "WHERE [ID] = @ID"

      ' The SQL text is complete before the command is created, so the command is built from the
      ' final statement.
      Using cmSQL As New SqlCommand(strSQL, scConnection)
        cmSQL.CommandTimeout = 15

        cmSQL.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        ' @ID is added by this method and the rest come from the caller, so together they cover
        ' every name used in the statement.
        cmSQL.Parameters.AddRange(aspParams)

        cmSQL.ExecuteNonQuery()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPhysicalInventoryEntry.Update: Error updating record in table ""PhysicalInventoryEntry"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Update a record in the PhysicalInventoryEntry table.
  ''' </summary>
  ''' <param name="intID">Uniquely identifies the record to update.</param>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Int32, ByVal intStoreID As Int32, ByVal intPhysicalInventoryID As Int32, ByVal intReasonCodeID As Int32, ByVal dtCountTime As Nullable(Of DateTime), ByVal intItemID As Int32, ByVal strBinLocation As String, ByVal decPrice As Decimal, ByVal decCost As Decimal, ByVal dblQuantityCounted As Double, ByVal dblQuantitySold As Double, ByVal dblQuantityReturned As Double, ByVal dblQuantityXferIn As Double, ByVal dblQuantityXferOut As Double, ByVal dblQuantityAdjusted As Double, ByVal dblQuantityToOffline As Double, ByVal dblQuantityFromOffline As Double, ByVal dblQuantityRefreshed As Double)
    ' Runs inside the caller's transaction, so the update becomes permanent only when the caller
    ' commits, and a rollback undoes it. The transaction must belong to scConnection.
    Try

      Const strSQL As String = "UPDATE [PhysicalInventoryEntry] " & _
                               "SET [StoreID] = @StoreID, [PhysicalInventoryID] = @PhysicalInventoryID, [ReasonCodeID] = @ReasonCodeID, [CountTime] = @CountTime, " & _
                                   "[ItemID] = @ItemID, [BinLocation] = @BinLocation, [Price] = @Price, [Cost] = @Cost, [QuantityCounted] = @QuantityCounted, " & _
                                   "[QuantitySold] = @QuantitySold, [QuantityReturned] = @QuantityReturned, [QuantityXferIn] = @QuantityXferIn, " & _
                                   "[QuantityXferOut] = @QuantityXferOut, [QuantityAdjusted] = @QuantityAdjusted, [QuantityToOffline] = @QuantityToOffline, " & _
                                   "[QuantityFromOffline] = @QuantityFromOffline, [QuantityRefreshed] = @QuantityRefreshed " & _
                               "WHERE [ID] = @ID"

      ' Passing the transaction here is what enlists the command. SqlClient refuses to run a
      ' command that lacks it on a connection with a pending local transaction.
      Using cmSQL As New SqlCommand(strSQL, scConnection, stTransaction)
        cmSQL.CommandTimeout = 15

        cmSQL.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmSQL.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
        cmSQL.Parameters.Add("@PhysicalInventoryID", SqlDbType.Int).Value = intPhysicalInventoryID
        cmSQL.Parameters.Add("@ReasonCodeID", SqlDbType.Int).Value = intReasonCodeID
        If dtCountTime Is Nothing Then
          cmSQL.Parameters.Add("@CountTime", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmSQL.Parameters.Add("@CountTime", SqlDbType.DateTime).Value = dtCountTime.Value
        End If
        cmSQL.Parameters.Add("@ItemID", SqlDbType.Int).Value = intItemID
        cmSQL.Parameters.Add("@BinLocation", SqlDbType.NVarChar).Value = strBinLocation
        cmSQL.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
        cmSQL.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
        cmSQL.Parameters.Add("@QuantityCounted", SqlDbType.Float).Value = dblQuantityCounted
        cmSQL.Parameters.Add("@QuantitySold", SqlDbType.Float).Value = dblQuantitySold
        cmSQL.Parameters.Add("@QuantityReturned", SqlDbType.Float).Value = dblQuantityReturned
        cmSQL.Parameters.Add("@QuantityXferIn", SqlDbType.Float).Value = dblQuantityXferIn
        cmSQL.Parameters.Add("@QuantityXferOut", SqlDbType.Float).Value = dblQuantityXferOut
        cmSQL.Parameters.Add("@QuantityAdjusted", SqlDbType.Float).Value = dblQuantityAdjusted
        cmSQL.Parameters.Add("@QuantityToOffline", SqlDbType.Float).Value = dblQuantityToOffline
        cmSQL.Parameters.Add("@QuantityFromOffline", SqlDbType.Float).Value = dblQuantityFromOffline
        cmSQL.Parameters.Add("@QuantityRefreshed", SqlDbType.Float).Value = dblQuantityRefreshed

        cmSQL.ExecuteNonQuery()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPhysicalInventoryEntry.Update: Error updating record in table ""PhysicalInventoryEntry"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Update a record in the PhysicalInventoryEntry table.
  ''' </summary>
  ''' <param name="intID">Uniquely identifies the record to update.</param>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Int32, ByVal ParamArray aspParams() As SqlParameter)
    ' This is the transactional form of the parameter-driven update. Passing @StoreID alone, for
    ' example, rewrites only [StoreID], and the change holds only if the caller commits.
    Try

      Dim alsParams As New List(Of String)
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        alsParams.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next

      Dim strSQL As String = "UPDATE [PhysicalInventoryEntry] " & _
                             "SET " & String.Join(", ", alsParams.ToArray) & " " & _
                             "WHERE [ID] = @ID"

      ' The command is enlisted in stTransaction in the same way as the typed transactional
      ' overload.
      Using cmSQL As New SqlCommand(strSQL, scConnection, stTransaction)
        cmSQL.CommandTimeout = 15

        cmSQL.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmSQL.Parameters.AddRange(aspParams)

        cmSQL.ExecuteNonQuery()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPhysicalInventoryEntry.Update: Error updating record in table ""PhysicalInventoryEntry"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Get an instance of clsDrPhysicalInventoryEntry.
  ''' </summary>
  ''' <returns>An instance of clsDrPhysicalInventoryEntry, or nothing.</returns>
  Friend Shared Function GetDataRow() As clsDbPhysicalInventoryEntry.clsDrPhysicalInventoryEntry
    ' Starts as Nothing, so the function returns Nothing when the table has no rows.
    Dim drData As clsDrPhysicalInventoryEntry = Nothing
    Try

      ' There is no WHERE or ORDER BY, so every row is read. The row returned is whichever the
      ' server sends first, and SQL does not fix that order. DBTimeStamp is read here, although
      ' neither Update form writes it.
      Const strSQL As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] " & _
                               "FROM [PhysicalInventoryEntry]"

      Using cnNorthwind As New SqlConnection(Settings.RmsConnectionString), _
            cmSQL As New SqlCommand(strSQL, cnNorthwind)
        cnNorthwind.Open()
        cmSQL.CommandTimeout = 15

        Using daData As New SqlDataAdapter(cmSQL), _
              dtData As New clsDtPhysicalInventoryEntry
          ' Fill loads every result row into the typed table, so a large table is read in full
          ' just to keep one row.
          daData.Fill(dtData)
          If dtData.Rows.Count > 0 Then
            ' Only the first row is kept. The other rows are dropped along with the table when the
            ' Using block ends.
            drData = DirectCast(dtData.Rows(0), clsDrPhysicalInventoryEntry)
          End If
        End Using

        cnNorthwind.Close()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataRow: Error retrieving data from table ""PhysicalInventoryEntry"": " & ex.Message, ex)
    End Try

    Return drData
  End Function

  ''' <summary>
  ''' Get an instance of clsDrPhysicalInventoryEntry.
  ''' </summary>
  ''' <returns>An instance of clsDrPhysicalInventoryEntry, or nothing.</returns>
  Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDbPhysicalInventoryEntry.clsDrPhysicalInventoryEntry
    ' Filters rows by equality on each parameter's column, joined with AND. With no parameters it
    ' behaves like the parameterless overload and takes the first row of the whole table.
    Dim drData As clsDrPhysicalInventoryEntry = Nothing
    Try

      Dim alsParams As New List(Of String)
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' Trim removes '@' from both ends of the name, so "@ItemID" gives "[ItemID] = @ItemID".
        ' The check above ensures the leading '@' is always there to remove.
        alsParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      Dim strSQL As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] " & _
                             "FROM [PhysicalInventoryEntry]"

      ' For example, @StoreID and @ItemID append " WHERE [StoreID] = @StoreID AND [ItemID] =
      ' @ItemID". Under default ANSI_NULLS settings, equality never matches NULL, so a DBNull
      ' parameter value finds no rows.
      If alsParams.Count > 0 Then strSQL &= " WHERE " & Join(alsParams.ToArray, " AND ")

      Using cnNorthwind As New SqlConnection(Settings.RmsConnectionString), _
            cmSQL As New SqlCommand(strSQL, cnNorthwind)
        cnNorthwind.Open()
        cmSQL.CommandTimeout = 15
        ' The names in the SQL text and in the parameter collection come from the same objects, so
        ' they always match.
        cmSQL.Parameters.AddRange(aspParams)

        Using daData As New SqlDataAdapter(cmSQL), _
              dtData As New clsDtPhysicalInventoryEntry
          daData.Fill(dtData)
          If dtData.Rows.Count > 0 Then
            ' When several rows match, only the first is returned. Callers that need exactly one
            ' row should filter on ID.
            drData = DirectCast(dtData.Rows(0), clsDrPhysicalInventoryEntry)
          End If
        End Using

        cnNorthwind.Close()
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' Connection, timeout and SQL errors from the filtered read all arrive here, wrapped with
      ' this method's name.
      Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataRow: Error retrieving data from table ""PhysicalInventoryEntry"": " & ex.Message, ex)
    End Try

    ' Returns Nothing when no row matched the filter.
    Return drData
  End Function

#End Region

End Class
