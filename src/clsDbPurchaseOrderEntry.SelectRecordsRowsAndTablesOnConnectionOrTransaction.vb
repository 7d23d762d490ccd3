Option Strict On
Option Explicit On

Imports System.Reflection
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPurchaseOrderEntry

    '''********************************************************************************
    '''<summary>
    ''' Initializes a new instance of typed DataSet <see cref="clsDsPurchaseOrderEntry"
    ''' /> and fills it with the records from the <see cref="clsDbPurchaseOrderEntry" 
    '''/> database retrieved by the specified select parameters.
    '''</summary>
    '''<param name="aspParams">Array of parameters to generate select condition</param>
    '''<param name="scConnection">SqlClient.SqlConnection object to be used for database 
    '''transaction.  Connection must be in open state.</param>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
                               ByVal ParamArray aspParams() As SqlParameter) _
                               As clsDsPurchaseOrderEntry
        ' This method takes no transaction. If the connection has a pending local transaction,
        ' SqlClient refuses to run a command not enlisted in it, so use an overload that accepts
        ' the transaction in that case. An empty parameter list adds no WHERE clause and returns
        ' every row.
        Try
            'Insert the select condition for each parameter provided.
            Dim aliWhere As New List(Of String)
            ' Passing Nothing explicitly as the parameter array makes this loop throw, and the
            ' error is wrapped below. Calling with no parameters is allowed and reads the whole
            ' table.
            For Each pParam As SqlParameter In aspParams
                'Throw exception if a non-aliased parameter name is used
                If Not pParam.ParameterName.StartsWith("@") Then
                    ' The name serves both as the SQL placeholder and, without its "@", as the
                    ' column name. Without the leading "@" the generated text would not contain a
                    ' parameter placeholder.
                    Throw New ApplicationException( _
                               "Parameter name missing leading '@'. Parameter: " + pParam.ParameterName)
                End If
                ' The column name comes from the parameter name with every "@" trimmed from both
                ' ends, so each parameter must be named exactly after a column. For example,
                ' "@StoreID" becomes "[StoreID] = @StoreID". Several parameters are joined with
                ' AND, so a row must match all of them.
                aliWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
            Next
            Dim strSelect As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"
            If aliWhere.Count > 0 Then _
                       strSelect &= " WHERE " & Join(aliWhere.ToArray(), " AND ")

            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                ' The command timeout is 15 seconds rather than the SqlClient default of 30. A
                ' timeout surfaces as a SqlException and is wrapped by the catch below.
                cmdSelect.CommandTimeout = 15
                ' The caller's SqlParameter objects are attached to this command, not copies of
                ' them. ADO.NET lets a parameter belong to only one parameter collection, so each
                ' call needs fresh parameter instances. Passing ones already used by another
                ' command throws, and that error is wrapped below.
                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlDataAdapter(cmdSelect)
                    Dim dsRecord As New clsDsPurchaseOrderEntry
                    ' The rows land in the dataset table named "PurchaseOrderEntry". The name
                    ' passed here must match that table for the typed accessors to see the data.
                    daSelect.Fill(dsRecord, "PurchaseOrderEntry")
                    Return dsRecord
                End Using   'daSelect As New SqlDataAdapter(cmdSelect)
            End Using   'cmdSelect As New SqlCommand(strSelect, scConnection)
        Catch exThread As System.Threading.ThreadAbortException
            ' ThreadAbortException is rethrown unchanged so an abort is not disguised as an
            ' ApplicationException. The runtime would raise it again at the end of the catch
            ' anyway.
            Throw
        Catch exc As Exception
            ' Every other failure is wrapped with the method name, with the original kept as
            ' InnerException. This includes the "@" check thrown inside this Try.
            Throw New ApplicationException( _
                       "clsDbPurchaseOrderEntry.GetRecord: " & _
                       "Error retrieving data from table ""PurchaseOrderEntry"": " & exc.Message, exc)
        End Try    'Try ... Catch ...
    End Function  'GetRecord()

    '''********************************************************************************
    '''<summary>
    ''' Initializes a new instance of typed DataSet <see cref="clsDsPurchaseOrderEntry"
    ''' /> and fills it with the records from the <see cref="clsDbPurchaseOrderEntry" 
    '''/> database retrieved by the specified select parameters.
    '''</summary>
    '''<param name="aspParams">Array of parameters to generate select condition</param>
    '''<param name="scConnection">SqlClient.SqlConnection object to be used for database 
    '''transaction.  Connection must be in open state.</param>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
                               ByVal ParamArray aspParams() As SqlParameter) _
                               As clsDsPurchaseOrderEntry
        Try
            'Insert the select condition for each parameter provided.
            Dim aliWhere As New List(Of String)
            For Each pParam As SqlParameter In aspParams
                'Throw exception if a non-aliased parameter name is used
                If Not pParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                               "Parameter name missing leading '@'. Parameter: " + pParam.ParameterName)
                End If
                ' Only a String value gets LIKE. Numbers, dates and DBNull still compare with =.
                ' The caller supplies any wildcards: "@ItemDescription" set to "Bolt%" matches
                ' every description starting with "Bolt", while "Bolt" with no wildcard behaves
                ' like an equality test.
                If TypeOf pParam.Value Is String Then
                    aliWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
                Else
                    aliWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
                End If
            Next
            Dim strSelect As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"
            If aliWhere.Count > 0 Then _
                       strSelect &= " WHERE " & Join(aliWhere.ToArray(), " AND ")

            Using cmdSelect As New SqlCommand(strSelect, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlDataAdapter(cmdSelect)
                    Dim dsRecord As New clsDsPurchaseOrderEntry
                    daSelect.Fill(dsRecord, "PurchaseOrderEntry")
                    Return dsRecord
                End Using   'daSelect As New SqlDataAdapter(cmdSelect)
            End Using   'cmdSelect As New SqlCommand(strSelect, scConnection)
        Catch exThread As System.Threading.ThreadAbortException
            ' Thread aborts pass through unchanged, as in GetRecord.
            Throw
        Catch exc As Exception
            ' Failures, including the "@" check above, are wrapped with the original as
            ' InnerException.
            Throw New ApplicationException( _
                       "clsDbPurchaseOrderEntry.GetRecord: " & _
                       "Error retrieving data from table ""PurchaseOrderEntry"": " & exc.Message, exc)
        End Try    'Try ... Catch ...
    End Function  'GetRecordLike()

    '''********************************************************************************
    '''<summary>
    ''' Initializes a DataRow from the <see cref="clsDbPurchaseOrderEntry" /> table.
    '''</summary>
    '''<param name="scConnection">SqlClient.SqlConnection object to be used for database 
    '''transaction.  Connection must be in open state.</param>
    '''<param name="stTransaction">SqlClient.SqlTransaction object that IDbTransaction queries 
    '''will participate in.  Passing a Null for this parameter will result in queries being 
    '''performed outside of a user-defined transaction.</param>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                    ByVal stTransaction As SqlTransaction) _
                                    As clsDbPurchaseOrderEntry.clsDrPurchaseOrderEntry
        ' The result stays Nothing unless the fill produces at least one row. It is returned after
        ' the Try so the empty case needs no separate exit.
        Dim drPurchaseOrderEntry As clsDrPurchaseOrderEntry = Nothing
        Try
            Dim strSelect As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"
            ' When stTransaction is Nothing the query runs outside any transaction. If the
            ' connection has a pending transaction, it must be passed here or SqlClient refuses
            ' the command.
            Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                Using daSelect As New SqlDataAdapter(cmdSelect)
                    Using dtPurchaseOrderEntry As New clsDtPurchaseOrderEntry
                        daSelect.Fill(dtPurchaseOrderEntry)
                        ' There is no WHERE and no ORDER BY, so which row comes first is left to
                        ' the server. Any further rows are discarded, and Nothing is returned when
                        ' the table is empty.
                        If dtPurchaseOrderEntry.Rows.Count > 0 Then _
                                   drPurchaseOrderEntry = _
                                   DirectCast(dtPurchaseOrderEntry.Rows(0), clsDrPurchaseOrderEntry)
                    End Using
                End Using
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException( _
                       "clsDbPurchaseOrderEntry.GetDataRow: " & _
                       "Error retrieving data from table ""PurchaseOrderEntry"": " & exc.Message, exc)
        End Try
        ' The value is Nothing when the table is empty.
        Return drPurchaseOrderEntry
    End Function   'GetDataRow()

    '''********************************************************************************
    '''<summary>
    ''' Initializes a DataRow from the <see cref="clsDbPurchaseOrderEntry" /> table 
    ''' using the specified select parameters.
    '''</summary>
    '''<param name="scConnection">SqlClient.SqlConnection object to be used for database 
    '''transaction.  Connection must be in open state.</param>
    '''<param name="stTransaction">SqlClient.SqlTransaction object that IDbTransaction queries 
    '''will participate in.  Passing a Null for this parameter will result in queries being 
    '''performed outside of a user-defined transaction.</param>
    '''<param name="aspParams">Array of parameters to generate select condition</param>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                          ByVal stTransaction As SqlTransaction, _
                                          ByVal ParamArray aspParams() As SqlParameter) _
                                          As clsDbPurchaseOrderEntry.clsDrPurchaseOrderEntry
        ' The result stays Nothing unless at least one row matches every equality condition.
        Dim drPurchaseOrderEntry As clsDrPurchaseOrderEntry = Nothing
        Try
            'Insert the select condition for each parameter provided.
            Dim aliWhere As New List(Of String)
            For Each pParam As SqlParameter In aspParams
                'Throw exception if a non-aliased parameter name is used
                If Not pParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                               "Parameter name missing leading '@'. Parameter: " + pParam.ParameterName)
                End If
                aliWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
            Next
            Dim strSelect As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"
            If aliWhere.Count > 0 Then _
                       strSelect &= " WHERE " & Join(aliWhere.ToArray(), " AND ")

            Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlDataAdapter(cmdSelect)
                    Using dtPurchaseOrderEntry As New clsDtPurchaseOrderEntry
                        daSelect.Fill(dtPurchaseOrderEntry)
                        ' When several rows match, only the first is returned and the rest are
                        ' discarded. With no parameters there is no WHERE, so this is the first
                        ' row of the whole table. Nothing is returned when no row matches.
                        If dtPurchaseOrderEntry.Rows.Count > 0 Then _
                                   drPurchaseOrderEntry = _
                                   DirectCast(dtPurchaseOrderEntry.Rows(0), clsDrPurchaseOrderEntry)
                    End Using
                End Using
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException( _
                       "clsDbPurchaseOrderEntry.GetDataRow: " & _
                       "Error retrieving data from table ""PurchaseOrderEntry"": " & exc.Message, exc)
        End Try
        ' The value is Nothing when no row matched.
        Return drPurchaseOrderEntry
    End Function   'GetDataRow()

    '''********************************************************************************
    '''<summary>
    ''' Initializes a DataRow from the <see cref="clsDbPurchaseOrderEntry" /> table 
    ''' using the specified select parameters.
    '''</summary>
    '''<param name="scConnection">SqlClient.SqlConnection object to be used for database 
    '''transaction.  Connection must be in open state.</param>
    '''<param name="stTransaction">SqlClient.SqlTransaction object that IDbTransaction queries 
    '''will participate in.  Passing a Null for this parameter will result in queries being 
    '''performed outside of a user-defined transaction.</param>
    '''<param name="aspParams">Array of parameters to generate select condition</param>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
                                          ByVal stTransaction As SqlTransaction, _
                                          ByVal ParamArray aspParams() As SqlParameter) _
                                          As clsDbPurchaseOrderEntry.clsDrPurchaseOrderEntry
        ' Parameters with String values match by pattern and all others by equality. Only the
        ' first matching row is returned.
        Dim drPurchaseOrderEntry As clsDrPurchaseOrderEntry = Nothing
        Try
            'Insert the select condition for each parameter provided.
            Dim aliWhere As New List(Of String)
            For Each pParam As SqlParameter In aspParams
                'Throw exception if a non-aliased parameter name is used
                If Not pParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                               "Parameter name missing leading '@'. Parameter: " + pParam.ParameterName)
                End If
                ' Same rule as GetRecordLike: String values use LIKE with caller-supplied
                ' wildcards, and every other value type uses =.
                If TypeOf pParam.Value Is String Then
                    aliWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
                Else
                    aliWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
                End If
            Next
            Dim strSelect As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"
            If aliWhere.Count > 0 Then _
                       strSelect &= " WHERE " & Join(aliWhere.ToArray(), " AND ")

            Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlDataAdapter(cmdSelect)
                    Using dtPurchaseOrderEntry As New clsDtPurchaseOrderEntry
                        daSelect.Fill(dtPurchaseOrderEntry)
                        ' Only the first matching row is returned. Nothing is returned when no row
                        ' matches the equality and LIKE conditions.
                        If dtPurchaseOrderEntry.Rows.Count > 0 Then _
                                   drPurchaseOrderEntry = _
                                   DirectCast(dtPurchaseOrderEntry.Rows(0), clsDrPurchaseOrderEntry)
                    End Using
                End Using
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException( _
                       "clsDbPurchaseOrderEntry.GetDataRow: " & _
                       "Error retrieving data from table ""PurchaseOrderEntry"": " & exc.Message, exc)
        End Try
        ' The value is Nothing when no row matched.
        Return drPurchaseOrderEntry
    End Function   'GetDataRowLike()

    '''********************************************************************************
    '''<summary>
    ''' Initializes a DataRow from the <see cref="clsDbPurchaseOrderEntry" /> table 
    ''' using the specified record ID.
    '''</summary>
    '''<param name="scConnection">SqlClient.SqlConnection object to be used for database 
    '''transaction.  Connection must be in open state.</param>
    '''<param name="stTransaction">SqlClient.SqlTransaction object that IDbTransaction queries 
    '''will participate in.  Passing a Null for this parameter will result in queries being 
    '''performed outside of a user-defined transaction.</param>
    '''<param name="intID">Value for "ID" field retrieved data.</param>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                    ByVal stTransaction As SqlTransaction, _
                                    ByVal intID As Integer) _
                                    As clsDbPurchaseOrderEntry.clsDrPurchaseOrderEntry
        ' The lookup is by ID and returns the first matching row or Nothing.
        Dim drPurchaseOrderEntry As clsDrPurchaseOrderEntry = Nothing
        Try
            Dim strSelect As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry] WHERE [ID] = @ID"
            Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' An Integer value makes AddWithValue send an int parameter.
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using daSelect As New SqlDataAdapter(cmdSelect)
                    Using dtPurchaseOrderEntry As New clsDtPurchaseOrderEntry
                        daSelect.Fill(dtPurchaseOrderEntry)
                        ' At most the first row with this ID is returned. Nothing means no row has
                        ' this ID.
                        If dtPurchaseOrderEntry.Rows.Count > 0 Then _
                                   drPurchaseOrderEntry = _
                                   DirectCast(dtPurchaseOrderEntry.Rows(0), clsDrPurchaseOrderEntry)
                    End Using
                End Using
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException( _
                       "clsDbPurchaseOrderEntry.GetDataRow: " & _
                       "Error retrieving data from table ""PurchaseOrderEntry"": " & exc.Message, exc)
        End Try
        Return drPurchaseOrderEntry
    End Function   'GetDataRow()

    '''********************************************************************************
    '''<summary>
    ''' Initializes a DataTable from the <see cref="clsDbPurchaseOrderEntry" /> table.
    '''</summary>
    '''<param name="scConnection">SqlClient.SqlConnection object to be used for database 
    '''transaction.  Connection must be in open state.</param>
    '''<param name="stTransaction">SqlClient.SqlTransaction object that IDbTransaction queries 
    '''will participate in.  Passing a Null for this parameter will result in queries being 
    '''performed outside of a user-defined transaction.</param>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                         ByVal stTransaction As SqlTransaction) _
                                         As clsDbPurchaseOrderEntry.clsDtPurchaseOrderEntry
        ' This returns every row, unfiltered and in whatever order the server produces. An empty
        ' table gives an empty typed table rather than Nothing.
        Try
            Dim strSelect As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"
            Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                Using daSelect As New SqlDataAdapter(cmdSelect)
                    Dim dtPurchaseOrderEntry As New clsDtPurchaseOrderEntry
                    daSelect.Fill(dtPurchaseOrderEntry)
                    Return dtPurchaseOrderEntry
                End Using
            End Using
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException( _
                       "clsDbPurchaseOrderEntry.GetDataTable: " & _
                       "Error retrieving data from table ""PurchaseOrderEntry"": " & exc.Message, exc)
        End Try
    End Function 'GetDataTable()

    '''********************************************************************************
    '''<summary>
    ''' Initializes a DataTable from the <see cref="clsDbPurchaseOrderEntry" /> table
    ''' using the specified order by clause.
    '''</summary>
    '''<param name="strOrderBy">Sort clause to apply to data table</param>
    '''<param name="scConnection">SqlClient.SqlConnection object to be used for database transaction.  
    '''Connection must be in open state.</param>
    '''<param name="stTransaction">SqlClient.SqlTransaction object that IDbTransaction queries will 
    '''participate in.  Passing a null for this parameter will result in queries being performed outside 
    '''of a user-defined transaction.</param>
    Friend Shared Function GetDataTableSort( _
                           ByVal strOrderBy As String, _
                           ByVal scConnection As SqlClient.SqlConnection, _
                           ByVal stTransaction As SqlClient.SqlTransaction) _
                    As clsDbPurchaseOrderEntry.clsDtPurchaseOrderEntry

        ' This returns every row sorted by a caller-supplied clause, which is checked before it is
        ' concatenated into the SQL. A clause that fails the check throws, and the error is
        ' wrapped below.
        Try
            'Allow only column names with an optional sort direction in the sort clause
            If Not Regex.IsMatch(If(strOrderBy, ""), "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort clause: " & strOrderBy)
            End If
            ' Only the sort clause is appended. No WHERE clause is built, so all rows are returned
            ' in the requested order.
            Dim strSelect As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry] ORDER BY " + strOrderBy
            Using cmdSelect As New System.Data.SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                Using daSelect As New SqlDataAdapter(cmdSelect)
                    Dim dtPurchaseOrderEntry As New clsDtPurchaseOrderEntry
                    daSelect.Fill(dtPurchaseOrderEntry)
                    Return dtPurchaseOrderEntry
                End Using  'daSelect As New SqlDataAdapter(cmdSelect)
            End Using  'cmdSelect As New System.Data.SqlClient.SqlCommand(strSelect, scConnection, stTransaction)

        Catch exThread As System.Threading.ThreadAbortException
            ' Thread aborts pass through unchanged, as in the other readers.
            Throw
        Catch exc As Exception
            ' An invalid sort clause thrown above reaches the caller through this wrapper, with
            ' the original exception kept inside.
            Throw New ApplicationException( _
                       "clsDbPurchaseOrderEntry.GetDataTable: " & _
                       "Error retrieving data from table ""PurchaseOrderEntry"": " & exc.Message, exc)
        End Try
    End Function 'GetDataTableSort()  

    '''********************************************************************************
    '''<summary>
    ''' Initializes a DataTable from the <see cref="clsDbPurchaseOrderEntry" /> table 
    ''' using the specified select parameters.
    '''</summary>
    '''<param name="scConnection">SqlClient.SqlConnection object to be used for database 
    '''transaction.  Connection must be in open state.</param>
    '''<param name="stTransaction">SqlClient.SqlTransaction object that IDbTransaction queries 
    '''will participate in.  Passing a Null for this parameter will result in queries being 
    '''performed outside of a user-defined transaction.</param>
    '''<param name="aspParams">Array of parameters to generate select condition</param>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                         ByVal stTransaction As SqlTransaction, _
                                         ByVal ParamArray aspParams() As SqlParameter) _
                                         As clsDbPurchaseOrderEntry.clsDtPurchaseOrderEntry
        ' This applies equality filters only. No parameters means all rows, and no matches gives
        ' an empty table, not Nothing.
        Try
            'Insert the select condition for each parameter provided.
            Dim aliWhere As New List(Of String)
            For Each pParam As SqlParameter In aspParams
                'Throw exception if a non-aliased parameter name is used
                If Not pParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                               "Parameter name missing leading '@'. Parameter: " + pParam.ParameterName)
                End If
                aliWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
            Next
            Dim strSelect As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"
            If aliWhere.Count > 0 Then _
                       strSelect &= " WHERE " & Join(aliWhere.ToArray(), " AND ")

            ' When stTransaction is Nothing the query runs outside any transaction. The connection
            ' must already be open.
            Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlDataAdapter(cmdSelect)
                    Dim dtPurchaseOrderEntry As New clsDtPurchaseOrderEntry
                    daSelect.Fill(dtPurchaseOrderEntry)
                    Return dtPurchaseOrderEntry
                End Using   'daSelect As New SqlDataAdapter(cmdSelect)
            End Using   'cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException( _
                       "clsDbPurchaseOrderEntry.GetDataTable: " & _
                       "Error retrieving data from table ""PurchaseOrderEntry"": " & exc.Message, exc)
        End Try
    End Function 'GetDataTable()

    '''********************************************************************************
    '''<summary>
    ''' Initializes a DataTable from the <see cref="clsDbPurchaseOrderEntry" /> table
    ''' using the specified select parameters and order by clause.
    '''</summary>
    '''<param name="strOrderBy">Sort clause to apply to data table</param>
    '''<param name="scConnection">SqlClient.SqlConnection object to be used for database transaction.  
    '''Connection must be in open state.</param>
    '''<param name="stTransaction">SqlClient.SqlTransaction object that IDbTransaction queries will 
    '''participate in.  Passing a null for this parameter will result in queries being performed outside 
    '''of a user-defined transaction.</param>
    '''<param name="aspParams">Array of parameters to generate select condition</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                            ByVal scConnection As SqlClient.SqlConnection, _
                                            ByVal stTransaction As SqlClient.SqlTransaction, _
                                            ByVal ParamArray aspParams() As SqlParameter) _
                                            As clsDbPurchaseOrderEntry.clsDtPurchaseOrderEntry
        ' This combines equality filters with a checked sort clause. No parameters means all rows
        ' in the requested order.
        Try
            'Insert the select condition for each parameter provided.
            Dim aliWhere As New List(Of String)
            For Each pParam As SqlParameter In aspParams
                'Throw exception if a non-aliased parameter name is used
                If Not pParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                               "Parameter name missing leading '@'. Parameter: " + pParam.ParameterName)
                End If
                aliWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
            Next
            Dim strSelect As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem], [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"
            If aliWhere.Count > 0 Then _
                       strSelect &= " WHERE " & Join(aliWhere.ToArray(), " AND ")
            'Allow only column names with an optional sort direction in the sort clause
            If Not Regex.IsMatch(If(strOrderBy, ""), "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort clause: " & strOrderBy)
            End If
            ' The ORDER BY is appended after the WHERE, as SQL requires. Only text that passed the
            ' pattern check above is added.
            strSelect &= " ORDER BY " & strOrderBy

            Using cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' Fresh SqlParameter instances are needed on every call, for the same reason as in
                ' GetRecord.
                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlDataAdapter(cmdSelect)
                    Dim dtPurchaseOrderEntry As New clsDtPurchaseOrderEntry
                    daSelect.Fill(dtPurchaseOrderEntry)
                    Return dtPurchaseOrderEntry
                End Using   'daSelect As New SqlDataAdapter(cmdSelect)
            End Using   'cmdSelect As New SqlCommand(strSelect, scConnection, stTransaction)
        Catch exThread As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            ' Both a rejected sort clause and a parameter name without "@" end up wrapped here,
            ' with the original exception kept inside.
            Throw New ApplicationException( _
                       "clsDbPurchaseOrderEntry.GetDataTable: " & _
                       "Error retrieving data from table ""PurchaseOrderEntry"": " & exc.Message, exc)
        End Try
    End Function 'GetDataTableSort()  

End Class
