' Reads rows of the PurchaseOrderEntryDetail table into the typed table and row classes, and
' updates rows by ID. The update overloads take the caller's connection and transaction, so they
' run inside whatever unit of work the caller has opened. The read methods open and close their
' own connection from Settings.RmsConnectionString, so they never join that transaction. The
' parameter-array overloads turn each SqlParameter name into a bracketed column name and then hand
' the same parameter objects to the command. Every failure except a thread abort comes back as an
' ApplicationException that wraps the original error.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPurchaseOrderEntryDetail

#Region "Update Methods"

    ''' <summary>
    ''' Writes every column except DBTimeStamp for the row whose ID matches, using fixed typed
    ''' parameters. Nothing checks how many rows were affected, so an ID that matches no row returns
    ''' quietly. No conversion from Nothing to DBNull happens here, so a string argument must hold a
    ''' real value for the command to run.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intPurchaseOrderEntryID As Integer, ByVal dtDate As Date, ByVal shtStatus As Int16, ByVal intSerialID As Integer, ByVal strSerialNumber1 As String, ByVal strSerialNumber2 As String, ByVal strSerialNumber3 As String, ByVal intInventoryOfflineID As Integer)

        Try

            Dim strSql As String
            strSql = "UPDATE [PurchaseOrderEntryDetail] SET " & _
                            "[StoreID] = @StoreID, " & _
                            "[PurchaseOrderEntryID] = @PurchaseOrderEntryID, " & _
                            "[Date] = @Date, " & _
                            "[Status] = @Status, " & _
                            "[SerialID] = @SerialID, " & _
                            "[SerialNumber1] = @SerialNumber1, " & _
                            "[SerialNumber2] = @SerialNumber2, " & _
                            "[SerialNumber3] = @SerialNumber3, " & _
                            "[InventoryOfflineID] = @InventoryOfflineID" & _
                            " WHERE [ID] = @ID"

            ' The command runs on the caller's connection and transaction, so that connection must
            ' already be open. Committing or rolling back is left to the caller.
            Using cmdUpdate As New SqlCommand(strSql, scConnection, stTransaction)
                cmdUpdate.CommandTimeout = 15
                cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdUpdate.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdUpdate.Parameters.Add("@PurchaseOrderEntryID", SqlDbType.Int).Value = intPurchaseOrderEntryID
                ' SqlDbType.DateTime only accepts dates from 1753 onward, so an uninitialised Date
                ' such as Date.MinValue makes the command fail and comes back as the wrapped error
                ' below.
                cmdUpdate.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                cmdUpdate.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                cmdUpdate.Parameters.Add("@SerialID", SqlDbType.Int).Value = intSerialID
                ' No size is given for the NVarChar parameters, so each one takes the length of
                ' the string it is sent.
                cmdUpdate.Parameters.Add("@SerialNumber1", SqlDbType.NVarChar).Value = strSerialNumber1
                cmdUpdate.Parameters.Add("@SerialNumber2", SqlDbType.NVarChar).Value = strSerialNumber2
                cmdUpdate.Parameters.Add("@SerialNumber3", SqlDbType.NVarChar).Value = strSerialNumber3
                cmdUpdate.Parameters.Add("@InventoryOfflineID", SqlDbType.Int).Value = intInventoryOfflineID
                cmdUpdate.ExecuteNonQuery()
            End Using
        Catch exp As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so callers see its real type instead of an
            ' ApplicationException.
            Throw
        Catch exp As Exception
            ' The wrapper keeps the original exception as InnerException, so SQL error numbers are
            ' still there for callers that look for them.
            Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.Update: Error updating record in table ""PurchaseOrderEntryDetail"": " & exp.Message, exp)
        End Try

    End Sub

    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
    
        ' Build a list of FieldName = @FieldName pairs
        Dim lstFields As New List(Of String)
    
        Try

            ' The name check throws inside the Try, so a bad name reaches the caller wrapped in a
            ' second ApplicationException with the update prefix added to its message.
            For Each spParam As SqlParameter In aspParams
                ' Check the parameter name has the leading @, to avoid later confusion
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Add to the list of fields parameters for our UPDATE
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next spParam
        
            Dim strSql As String
            ' Column names come straight from the parameter names, so a name with no matching
            ' column fails at the server, not here.
            strSql = "UPDATE [PurchaseOrderEntryDetail] SET " & String.Join(", ", lstFields.ToArray) & " WHERE [ID] = @ID"

            Using cmd As New SqlCommand(strSql, scConnection, stTransaction)
                cmd.CommandTimeout = 15
                ' @ID is added by this method, so callers pass only the columns to set. The row
                ' key always comes from intID.
                cmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' AddRange puts the caller's own SqlParameter objects into this command's
                ' collection. ADO.NET will not add a parameter that already belongs to another
                ' collection, so callers should build new parameter objects for each call.
                cmd.Parameters.AddRange(aspParams)
                cmd.ExecuteNonQuery()
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.Update: Error updating record in table ""PurchaseOrderEntryDetail"": " & exp.Message, exp)
        End Try
        
    End Sub

#End Region

#Region "GetDataRow Methods"

    ''' <summary>Return the first row from a table.</summary>
    Friend Shared Function GetDataRow() As clsDrPurchaseOrderEntryDetail

        Dim drNew As clsDrPurchaseOrderEntryDetail = Nothing

        Try
            Dim strSql As String
            ' With no WHERE or ORDER BY, the server picks the row order, so which row comes first
            ' is not fixed.
            strSql = "SELECT [ID], [StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [DBTimeStamp], [InventoryOfflineID] FROM [PurchaseOrderEntryDetail]"

            ' Each call opens its own connection, so a read sees only data the server lets it see
            ' outside any transaction the caller holds open.
            Using cnRms As New SqlConnection(Settings.RmsConnectionString)

                cnRms.Open()

                Using cmd As New SqlCommand(strSql, cnRms)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        Using dtGetRow As New clsDtPurchaseOrderEntryDetail
                            da.Fill(dtGetRow)
                            ' An empty table leaves drNew as Nothing, so callers must check for
                            ' Nothing and not expect an exception.
                            If (dtGetRow.Rows.Count > 0) Then
                                drNew = DirectCast(dtGetRow.Rows(0), clsDrPurchaseOrderEntryDetail)
                            End If
                        End Using
                    End Using
                End Using

                ' This Close runs only when nothing has failed. If an exception is thrown, End
                ' Using still closes the connection.
                cnRms.Close()

            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataRow: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & exp.Message, exp)
        End Try

        Return drNew

    End Function

    ''' <summary>
    ''' Returns the first row whose columns equal every given parameter, joined with AND. With no
    ''' parameters it reads the whole table and returns its first row, or Nothing if the table is
    ''' empty.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrPurchaseOrderEntryDetail

        Dim drNew As clsDrPurchaseOrderEntryDetail = Nothing

        Try
            ' Build a list of params
            Dim lstParams As New List(Of String)
            ' Trim removes "@" from both ends of the name, so "@StoreID" becomes the column
            ' "[StoreID]".
            For Each spParam As SqlParameter In aspParams
                ' Check the parameter name has the leading @, to avoid later confusion
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Add to the list of fields parameters for our SELECT
                lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam

            Dim strSql As String
            strSql = "SELECT [ID], [StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [DBTimeStamp], [InventoryOfflineID] FROM [PurchaseOrderEntryDetail]"

            If (lstParams.Count > 0) Then
                ' For example, @StoreID = 1 and @Status = 2 give " WHERE [StoreID] = @StoreID AND
                ' [Status] = @Status".
                strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If

            Using cnRms As New SqlConnection(Settings.RmsConnectionString)

                cnRms.Open()

                Using cmd As New SqlCommand(strSql, cnRms)
                    cmd.CommandTimeout = 15
                    ' These are the same parameter objects whose names built the WHERE text, so
                    ' every placeholder in the SQL has a matching parameter.
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        Using dtGetRow As New clsDtPurchaseOrderEntryDetail
                            da.Fill(dtGetRow)
                            If (dtGetRow.Rows.Count > 0) Then
                                ' The cast expects the typed table to produce
                                ' clsDrPurchaseOrderEntryDetail rows. If it did not, the
                                ' InvalidCastException would come back wrapped.
                                drNew = DirectCast(dtGetRow.Rows(0), clsDrPurchaseOrderEntryDetail)
                            End If
                        End Using
                    End Using
                End Using

                cnRms.Close()

            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataRow: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & exp.Message, exp)
        End Try

        Return drNew

    End Function

    ''' <summary>Return the first row on a table with the given parameters.</summary>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrPurchaseOrderEntryDetail

        Dim drNew As clsDrPurchaseOrderEntryDetail = Nothing

        Try
            ' Build a list of params
            Dim lstParams As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' Check the parameter name has the leading @, to avoid later confusion
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The choice depends on the runtime type of Value, not on SqlDbType. A String
                ' value is compared with LIKE, so the caller adds any wildcards itself. For
                ' example, "@SerialNumber1" set to "AB%" gives "[SerialNumber1] LIKE
                ' @SerialNumber1". Numbers, dates, Nothing and DBNull all use "=".
                If TypeOf (spParam.Value) Is String Then
                    ' Add to the list of fields parameters for our SELECT
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Add to the list of fields parameters for our SELECT
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam

            Dim strSql As String
            strSql = "SELECT [ID], [StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [DBTimeStamp], [InventoryOfflineID] FROM [PurchaseOrderEntryDetail]"

            If (lstParams.Count > 0) Then
                strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If

            Using cnRms As New SqlConnection(Settings.RmsConnectionString)

                cnRms.Open()

                Using cmd As New SqlCommand(strSql, cnRms)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        Using dtGetRow As New clsDtPurchaseOrderEntryDetail
                            da.Fill(dtGetRow)
                            If (dtGetRow.Rows.Count > 0) Then
                                drNew = DirectCast(dtGetRow.Rows(0), clsDrPurchaseOrderEntryDetail)
                            End If
                        End Using
                    End Using
                End Using

                cnRms.Close()

            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            ' The message names GetDataRow even though it comes from GetDataRowLike, so search for
            ' both when tracing this error.
            Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataRow: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & exp.Message, exp)
        End Try

        Return drNew

    End Function

    ''' <summary>
    ''' Looks up one row by ID. An ID that does not exist returns Nothing, not an error.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrPurchaseOrderEntryDetail

        Dim drNew As clsDrPurchaseOrderEntryDetail = Nothing

        Try
            Dim strSql As String
            strSql = "SELECT [ID], [StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [DBTimeStamp], [InventoryOfflineID] FROM [PurchaseOrderEntryDetail] WHERE [ID] = @ID"

            Using cnRms As New SqlConnection(Settings.RmsConnectionString)

                cnRms.Open()

                Using cmd As New SqlCommand(strSql, cnRms)
                    cmd.CommandTimeout = 15
                    ' AddWithValue works out the parameter type from the .NET value, and an
                    ' Integer maps to SQL int here.
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        Using dtGetRow As New clsDtPurchaseOrderEntryDetail
                            da.Fill(dtGetRow)
                            If (dtGetRow.Rows.Count > 0) Then
                                drNew = DirectCast(dtGetRow.Rows(0), clsDrPurchaseOrderEntryDetail)
                            End If
                        End Using
                    End Using
                End Using

                cnRms.Close()

            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataRow: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & exp.Message, exp)
        End Try

        Return drNew

    End Function

#End Region

#Region "GetDataTable Methods"

    ''' <summary>
    ''' Reads the whole table. An empty table comes back as an empty clsDtPurchaseOrderEntryDetail,
    ''' never Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtPurchaseOrderEntryDetail

        Dim dtNew As clsDtPurchaseOrderEntryDetail

        Try
            Dim strSql As String
            strSql = "SELECT [ID], [StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [DBTimeStamp], [InventoryOfflineID] FROM [PurchaseOrderEntryDetail]"

            Using cnRms As New SqlConnection(Settings.RmsConnectionString)

                cnRms.Open()

                Using cmd As New SqlCommand(strSql, cnRms)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        ' The table is created inside the Try, and every failure path throws, so
                        ' the method never returns an unassigned dtNew.
                        dtNew = New clsDtPurchaseOrderEntryDetail
                        da.Fill(dtNew)
                    End Using
                End Using

                cnRms.Close()

            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataTable: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & exp.Message, exp)
        End Try

        Return dtNew

    End Function

    ''' <summary>
    ''' The sort text allows only comma-separated column names, plain or bracketed and optionally
    ''' dotted, each followed by an optional ASC or DESC. "[Date] DESC, [ID]" passes, while quotes,
    ''' semicolons, dashes, parentheses and other words are rejected. An empty string also fails,
    ''' since the pattern needs at least one column name.
    ''' </summary>
    Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtPurchaseOrderEntryDetail

        Dim dtNew As clsDtPurchaseOrderEntryDetail

        Try
            ' Only column names, brackets, commas and sort keywords are allowed in the ORDER BY clause
            If Not Regex.IsMatch(strOrderBy, "^\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*)*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

            Dim strSql As String
            ' The checked text is added to the SQL as it is, because ORDER BY cannot take a
            ' parameter. Names that pass the pattern are not checked against the table, so an
            ' unknown column fails at the server and comes back wrapped.
            strSql = "SELECT [ID], [StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [DBTimeStamp], [InventoryOfflineID] FROM [PurchaseOrderEntryDetail] ORDER BY " & strOrderBy

            Using cnRms As New SqlConnection(Settings.RmsConnectionString)

                cnRms.Open()

                Using cmd As New SqlCommand(strSql, cnRms)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        dtNew = New clsDtPurchaseOrderEntryDetail
                        da.Fill(dtNew)
                    End Using
                End Using

                cnRms.Close()

            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataTable: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & exp.Message, exp)
        End Try

        Return dtNew

    End Function

    ''' <summary>
    ''' Returns every row whose columns equal all the given parameters, using the same
    ''' name-to-column rule as GetDataRow. No match gives an empty table. With no arguments, the
    ''' parameterless overload is called in its place.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtPurchaseOrderEntryDetail

        Dim dtNew As clsDtPurchaseOrderEntryDetail

        Try
            ' Build a list of params
            Dim lstParams As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' Check the parameter name has the leading @, to avoid later confusion
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Add to the list of fields parameters for our SELECT
                lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam

            Dim strSql As String
            strSql = "SELECT [ID], [StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [DBTimeStamp], [InventoryOfflineID] FROM [PurchaseOrderEntryDetail]"

            If (lstParams.Count > 0) Then
                strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If

            Using cnRms As New SqlConnection(Settings.RmsConnectionString)

                cnRms.Open()

                Using cmd As New SqlCommand(strSql, cnRms)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dtNew = New clsDtPurchaseOrderEntryDetail
                        ' Fill adds rows to the new table without changing the parameters, which
                        ' stay in this command's collection after it is disposed.
                        da.Fill(dtNew)
                    End Using
                End Using

                cnRms.Close()

            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataTable: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & exp.Message, exp)
        End Try

        Return dtNew

    End Function

    ''' <summary>
    ''' Combines the equality filter with a checked sort. The names are checked before the sort
    ''' text, so a missing "@" is reported before an invalid sort order.
    ''' </summary>
    Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtPurchaseOrderEntryDetail

        Dim dtNew As clsDtPurchaseOrderEntryDetail

        Try
            ' Build a list of params
            Dim lstParams As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' Check the parameter name has the leading @, to avoid later confusion
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Add to the list of fields parameters for our SELECT
                lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam

            Dim strSql As String
            strSql = "SELECT [ID], [StoreID], [PurchaseOrderEntryID], [Date], [Status], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [DBTimeStamp], [InventoryOfflineID] FROM [PurchaseOrderEntryDetail]"

            ' Note, only need to insert  WHERE  if we're supplying parameters
            If (lstParams.Count > 0) Then
                strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If
            ' Only column names, brackets, commas and sort keywords are allowed in the ORDER BY clause
            If Not Regex.IsMatch(strOrderBy, "^\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*)*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            ' The sort follows any WHERE clause. For example, @StoreID and "[Date] DESC" give "...
            ' WHERE [StoreID] = @StoreID ORDER BY [Date] DESC". Text such as "ID DESC DESC" is
            ' rejected by the pattern above, because a second keyword cannot follow the first.
            strSql &= " ORDER BY " & strOrderBy

            Using cnRms As New SqlConnection(Settings.RmsConnectionString)

                cnRms.Open()

                Using cmd As New SqlCommand(strSql, cnRms)
                    cmd.CommandTimeout = 15
                    ' The parameters are added after the SQL text is finished, so a sort-order
                    ' failure throws before any parameter is attached to a command.
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dtNew = New clsDtPurchaseOrderEntryDetail
                        da.Fill(dtNew)
                    End Using
                End Using

                cnRms.Close()

            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataTable: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & exp.Message, exp)
        End Try

        ' The caller owns the returned table and is responsible for disposing it. The connection,
        ' command and adapter have already been disposed by the Using blocks.
        Return dtNew

    End Function

#End Region

End Class
