Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbOrderEntry

    '''<summary>
    '''Given a connection, get a dataset of all records in OrderEntry with the supplied parameter values.
    '''</summary>
    ''' <param name="scConnection">The SqlConnection to use when communicating with the database.</param>
    ''' <param name="aspParams">An array of SqlParameter containing the parameters to apply in the query.</param>
    ''' <returns>A clsDsOrderEntry object.</returns>
    ''' <remarks>
    ''' All searches are conducted as exact matches using the equality operator.
    ''' To perform an inexact search, refer to the overload version which takes a WHERE statement.
    ''' </remarks>
    Friend Shared Function GetRecord(scConnection As SqlConnection, _
                                     ParamArray aspParams() As SqlParameter) As clsDsOrderEntry
        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = _
                "SELECT [Cost], " & _
                "[StoreID], " & _
                "[ID], " & _
                "[OrderID], " & _
                "[ItemID], " & _
                "[FullPrice], " & _
                "[PriceSource], " & _
                "[Price], " & _
                "[QuantityOnOrder], " & _
                "[SalesRepID], " & _
                "[Taxable], " & _
                "[DetailID], " & _
                "[Description], " & _
                "[QuantityRTD], " & _
                "[LastUpdated], " & _
                "[Comment], " & _
                "[DBTimeStamp], " & _
                "[DiscountReasonCodeID], " & _
                "[ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], " & _
                "[TransactionTime], " & _
                "[IsAddMoney], " & _
                "[VoucherID] " & _
                "FROM [OrderEntry]"
            For Each sp As SqlParameter In aspParams
                If (Not sp.ParameterName.StartsWith("@")) Then
                    ' This throw sits inside the Try, so the caller gets it wrapped once more
                    ' by the general catch, with this message repeated after the method
                    ' prefix.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' The parameter name doubles as the column name. Trim strips every leading and
                ' trailing '@', so "@OrderID" becomes "[OrderID] = @OrderID". A parameter
                ' whose name is not an OrderEntry column makes the query fail, and that error
                ' surfaces through the catch below.
                lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If (lstWhere.Count > 0) Then
                ' Conditions are joined with AND, so each extra parameter narrows the result.
                ' With @OrderID and @ItemID the clause reads " WHERE [OrderID] = @OrderID AND
                ' [ItemID] = @ItemID". An empty ParamArray adds no WHERE and returns every
                ' row.
                strSql &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            ' No transaction is set on this command. SqlClient refuses to run it while the
            ' connection has an open local transaction, so the GetDataRow and GetDataTable
            ' overloads are the ones to use inside a transaction.
            Using scCmd As New SqlCommand(strSql, scConnection)
                ' The timeout is in seconds. A longer-running query fails and reaches the
                ' caller wrapped by the catch below.
                scCmd.CommandTimeout = 15
                ' AddRange attaches the caller's own SqlParameter objects to this command. A
                ' parameter already held by another command's collection is rejected, so each
                ' call needs fresh instances.
                scCmd.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCmd)
                    Dim dsReturn As New clsDsOrderEntry
                    ' Fill opens a closed connection itself and closes it again afterwards; an
                    ' already open connection is left open. Rows are loaded into the dataset
                    ' table named "OrderEntry".
                    daAdapter.Fill(dsReturn, "OrderEntry")
                    ' finished
                    Return dsReturn
                End Using
            End Using
        Catch tae As Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so it is not wrapped as an
            ' ApplicationException like the errors caught below.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetRecord: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
    End Function

    '''<summary>
    '''Given a connection, get a dataset of all records in OrderEntry with the supplied parameter values.
    '''</summary>
    ''' <param name="scConnection">The SqlConnection to use when communicating with the database.</param>
    ''' <param name="aspParams">An array of SqlParameter containing the parameters to apply in the query.</param>
    ''' <returns>A clsDsOrderEntry object.</returns>
    ''' <remarks>
    ''' Perform a "LIKE" search if the supplied value is a string.
    ''' Otherwise, perform an exact search using the equality operator instead.
    ''' </remarks>
    Friend Shared Function GetRecordLike(scConnection As SqlConnection, _
                                         ParamArray aspParams() As SqlParameter) As clsDsOrderEntry
        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = _
                "SELECT [Cost], " & _
                "[StoreID], " & _
                "[ID], " & _
                "[OrderID], " & _
                "[ItemID], " & _
                "[FullPrice], " & _
                "[PriceSource], " & _
                "[Price], " & _
                "[QuantityOnOrder], " & _
                "[SalesRepID], " & _
                "[Taxable], " & _
                "[DetailID], " & _
                "[Description], " & _
                "[QuantityRTD], " & _
                "[LastUpdated], " & _
                "[Comment], " & _
                "[DBTimeStamp], " & _
                "[DiscountReasonCodeID], " & _
                "[ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], " & _
                "[TransactionTime], " & _
                "[IsAddMoney], " & _
                "[VoucherID] " & _
                "FROM [OrderEntry]"
            For Each sp As SqlParameter In aspParams
                If (Not sp.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Only a String value chooses LIKE, and any wildcards come from the value
                ' itself. For example, "ABC%" matches values starting with ABC, while a string
                ' with no % or _ behaves much like equality. Integers, decimals and DBNull
                ' take the equality branch.
                If (TypeOf (sp.Value) Is String) Then
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If (lstWhere.Count > 0) Then
                strSql &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            Using scCmd As New SqlCommand(strSql, scConnection)
                scCmd.CommandTimeout = 15
                ' These parameter objects become owned by this command's collection, so they
                ' cannot be reused in another call.
                scCmd.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCmd)
                    Dim dsReturn As New clsDsOrderEntry
                    ' An empty dataset table, not Nothing, is returned when nothing matches
                    ' the pattern.
                    daAdapter.Fill(dsReturn, "OrderEntry")
                    ' finished
                    Return dsReturn
                End Using
            End Using
        Catch tae As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetRecord: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataRow(scConnection As SqlConnection, _
                                      stTransaction As SqlTransaction _
                                      ) As clsDbOrderEntry.clsDrOrderEntry
        ' Stays Nothing when the query returns no rows, and that Nothing is what the caller
        ' receives.
        Dim drReturn As clsDbOrderEntry.clsDrOrderEntry = Nothing
        Try
            Dim strSql As String = _
                "SELECT [Cost], " & _
                "[StoreID], " & _
                "[ID], " & _
                "[OrderID], " & _
                "[ItemID], " & _
                "[FullPrice], " & _
                "[PriceSource], " & _
                "[Price], " & _
                "[QuantityOnOrder], " & _
                "[SalesRepID], " & _
                "[Taxable], " & _
                "[DetailID], " & _
                "[Description], " & _
                "[QuantityRTD], " & _
                "[LastUpdated], " & _
                "[Comment], " & _
                "[DBTimeStamp], " & _
                "[DiscountReasonCodeID], " & _
                "[ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], " & _
                "[TransactionTime], " & _
                "[IsAddMoney], " & _
                "[VoucherID] " & _
                "FROM [OrderEntry]"
            ' stTransaction may be Nothing only while the connection has no open local
            ' transaction. When one is open, SqlClient requires that same transaction on the
            ' command.
            Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)
                scCmd.CommandTimeout = 15
                Using daAdapter As New SqlDataAdapter(scCmd)
                    Using dtReturn As New clsDbOrderEntry.clsDtOrderEntry
                        ' With no WHERE and no ORDER BY, the whole table is read just to keep
                        ' its first row. SQL Server guarantees no row order here, so which row
                        ' comes back is not fixed.
                        daAdapter.Fill(dtReturn)
                        If (dtReturn.Rows.Count > 0) Then
                            ' The row keeps its reference to the table, so its values stay
                            ' readable after the Using block disposes the table.
                            drReturn = dtReturn(0)
                        End If
                    End Using
                End Using
            End Using
        Catch tae As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataRow: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
        Return drReturn
    End Function

    '''<summary>
    '''Given a connection, get a dataset of all records in OrderEntry with the supplied parameter values.
    '''</summary>
    '''<param name="scConnection">The SqlConnection to use when communicating with the database.</param>
    '''<param name="stTransaction">The SqlTransaction to use when communicating with the database.</param>
    ''' <param name="aspParams">An array of SqlParameter containing the parameters to apply in the query.</param>
    ''' <returns>A clsDrOrderEntry object.</returns>
    ''' <remarks>
    ''' All searches are conducted as exact matches using the equality operator.
    ''' To perform an inexact search, refer to the overload version which takes a WHERE statement.
    ''' </remarks>
    Friend Shared Function GetDataRow(scConnection As SqlConnection, _
                                      stTransaction As SqlTransaction, _
                                      ParamArray aspParams() As SqlParameter) As clsDbOrderEntry.clsDrOrderEntry
        ' Nothing is returned both for no match and for an empty table, so callers test for
        ' Nothing before reading columns.
        Dim drReturn As clsDbOrderEntry.clsDrOrderEntry = Nothing
        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = _
                "SELECT [Cost], " & _
                "[StoreID], " & _
                "[ID], " & _
                "[OrderID], " & _
                "[ItemID], " & _
                "[FullPrice], " & _
                "[PriceSource], " & _
                "[Price], " & _
                "[QuantityOnOrder], " & _
                "[SalesRepID], " & _
                "[Taxable], " & _
                "[DetailID], " & _
                "[Description], " & _
                "[QuantityRTD], " & _
                "[LastUpdated], " & _
                "[Comment], " & _
                "[DBTimeStamp], " & _
                "[DiscountReasonCodeID], " & _
                "[ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], " & _
                "[TransactionTime], " & _
                "[IsAddMoney], " & _
                "[VoucherID] " & _
                "FROM [OrderEntry]"
            For Each sp As SqlParameter In aspParams
                If (Not sp.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Same name-to-column rule as GetRecord: "@StoreID" filters on [StoreID] by
                ' equality.
                lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If (lstWhere.Count > 0) Then
                ' With an empty ParamArray no WHERE is added, and this call behaves like the
                ' parameterless GetDataRow, returning an arbitrary first row.
                strSql &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)
                scCmd.CommandTimeout = 15
                scCmd.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCmd)
                    Using dtReturn As New clsDbOrderEntry.clsDtOrderEntry
                        ' When several rows match, only the first is kept and the rest are
                        ' dropped. Order among them is not fixed, so callers wanting one
                        ' specific row pass enough parameters to identify it.
                        daAdapter.Fill(dtReturn)
                        If (dtReturn.Rows.Count > 0) Then
                            drReturn = dtReturn(0)
                        End If
                    End Using
                End Using
            End Using
        Catch tae As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataRow: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
        Return drReturn
    End Function

    '''<summary>
    '''Given a connection, get a dataset of all records in OrderEntry with the supplied parameter values.
    '''</summary>
    '''<param name="scConnection">The SqlConnection to use when communicating with the database.</param>
    '''<param name="stTransaction">The SqlTransaction to use when communicating with the database.</param>
    ''' <param name="aspParams">An array of SqlParameter containing the parameters to apply in the query.</param>
    ''' <returns>A clsDrOrderEntry object.</returns>
    ''' <remarks>
    ''' Perform a "LIKE" search if the supplied value is a string.
    ''' Otherwise, perform an exact search using the equality operator instead.
    ''' </remarks>
    Friend Shared Function GetDataRowLike(scConnection As SqlConnection, _
                                          stTransaction As SqlTransaction, _
                                          ParamArray aspParams() As SqlParameter) As clsDbOrderEntry.clsDrOrderEntry
        Dim drReturn As clsDbOrderEntry.clsDrOrderEntry = Nothing
        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = _
                "SELECT [Cost], " & _
                "[StoreID], " & _
                "[ID], " & _
                "[OrderID], " & _
                "[ItemID], " & _
                "[FullPrice], " & _
                "[PriceSource], " & _
                "[Price], " & _
                "[QuantityOnOrder], " & _
                "[SalesRepID], " & _
                "[Taxable], " & _
                "[DetailID], " & _
                "[Description], " & _
                "[QuantityRTD], " & _
                "[LastUpdated], " & _
                "[Comment], " & _
                "[DBTimeStamp], " & _
                "[DiscountReasonCodeID], " & _
                "[ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], " & _
                "[TransactionTime], " & _
                "[IsAddMoney], " & _
                "[VoucherID] " & _
                "FROM [OrderEntry]"
            For Each sp As SqlParameter In aspParams
                If (Not sp.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' A String value becomes a LIKE pattern that can match many rows. Only the
                ' first is returned, so a loose pattern such as "%" yields an arbitrary one of
                ' them.
                If (TypeOf (sp.Value) Is String) Then
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If (lstWhere.Count > 0) Then
                strSql &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)
                scCmd.CommandTimeout = 15
                ' These parameter objects become owned by this command's collection and cannot
                ' be passed to another call afterwards.
                scCmd.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCmd)
                    Using dtReturn As New clsDbOrderEntry.clsDtOrderEntry
                        daAdapter.Fill(dtReturn)
                        If (dtReturn.Rows.Count > 0) Then
                            ' Other matching rows are discarded; only this first one leaves
                            ' the method.
                            drReturn = dtReturn(0)
                        End If
                    End Using
                End Using
            End Using
        Catch tae As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataRow: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
        Return drReturn
    End Function

    '''<summary>
    '''Given a connection, get a dataset of all records in OrderEntry with the supplied parameter values.
    '''</summary>
    '''<param name="scConnection">The SqlConnection to use when communicating with the database.</param>
    '''<param name="stTransaction">The SqlTransaction to use when communicating with the database.</param>
    '''<param name="intID">integer value for ID.</param>
    ''' <returns>A clsDrOrderEntry object.</returns>
    Friend Shared Function GetDataRow(scConnection As SqlConnection, _
                                      stTransaction As SqlTransaction, _
                                      intID As Integer) As clsDbOrderEntry.clsDrOrderEntry
        Dim drReturn As clsDbOrderEntry.clsDrOrderEntry = Nothing
        Try
            Dim strSql As String = _
                "SELECT [Cost], " & _
                "[StoreID], " & _
                "[ID], " & _
                "[OrderID], " & _
                "[ItemID], " & _
                "[FullPrice], " & _
                "[PriceSource], " & _
                "[Price], " & _
                "[QuantityOnOrder], " & _
                "[SalesRepID], " & _
                "[Taxable], " & _
                "[DetailID], " & _
                "[Description], " & _
                "[QuantityRTD], " & _
                "[LastUpdated], " & _
                "[Comment], " & _
                "[DBTimeStamp], " & _
                "[DiscountReasonCodeID], " & _
                "[ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], " & _
                "[TransactionTime], " & _
                "[IsAddMoney], " & _
                "[VoucherID] " & _
                "FROM [OrderEntry]" & _
                " WHERE [ID] = @ID"
            Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)
                scCmd.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so the
                ' comparison with [ID] needs no conversion of the value.
                scCmd.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlDataAdapter(scCmd)
                    Using dtReturn As New clsDbOrderEntry.clsDtOrderEntry
                        daAdapter.Fill(dtReturn)
                        ' At most the first match is kept; when no row has this ID the method
                        ' returns Nothing.
                        If (dtReturn.Rows.Count > 0) Then
                            drReturn = dtReturn(0)
                        End If
                    End Using
                End Using
            End Using
        Catch tae As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataRow: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
        Return drReturn
    End Function

    '''<summary>
    '''Get a data table containing all records in the underlying database table.
    '''</summary>
    '''<param name="scConnection">The SqlConnection to use when communicating with the database.</param>
    '''<param name="stTransaction">The SqlTransaction to use when communicating with the database.</param>
    Friend Shared Function GetDataTable(scConnection As SqlConnection, _
                                        stTransaction As SqlTransaction _
                                        ) As clsDbOrderEntry.clsDtOrderEntry
        Try
            Dim strSql = _
                "SELECT [Cost], " & _
                "[StoreID], " & _
                "[ID], " & _
                "[OrderID], " & _
                "[ItemID], " & _
                "[FullPrice], " & _
                "[PriceSource], " & _
                "[Price], " & _
                "[QuantityOnOrder], " & _
                "[SalesRepID], " & _
                "[Taxable], " & _
                "[DetailID], " & _
                "[Description], " & _
                "[QuantityRTD], " & _
                "[LastUpdated], " & _
                "[Comment], " & _
                "[DBTimeStamp], " & _
                "[DiscountReasonCodeID], " & _
                "[ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], " & _
                "[TransactionTime], " & _
                "[IsAddMoney], " & _
                "[VoucherID] " & _
                "FROM [OrderEntry]"
            Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)
                scCmd.CommandTimeout = 15
                Using daAdapter As New SqlDataAdapter(scCmd)
                    ' Unlike GetDataRow, the table is not in a Using, because it is handed to
                    ' the caller, who owns it from here.
                    Dim dtReturn As New clsDbOrderEntry.clsDtOrderEntry
                    ' Every row of OrderEntry is loaded into memory in one call, and an empty
                    ' table, not Nothing, comes back when the table holds no rows.
                    daAdapter.Fill(dtReturn)
                    Return dtReturn
                End Using
            End Using
        Catch tae As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
    End Function

    '''<summary>
    '''Get a data table containing all records in the underlying database table.
    '''</summary>
    '''<param name="scConnection">The SqlConnection to use when communicating with the database.</param>
    '''<param name="stTransaction">The SqlTransaction to use when communicating with the database.</param>
    ''' <param name="strOrderBy">String value for the ORDER BY clause of the query.</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, scConnection As SqlConnection, _
                                            ByVal stTransaction As SqlTransaction) As clsDbOrderEntry.clsDtOrderEntry
        Try
            ' strOrderBy is inserted as SQL text, not as a parameter. It must be a valid ORDER
            ' BY list such as "[OrderID], [ID] DESC". Nothing or an empty string leaves a bare
            ' ORDER BY, and the resulting SQL error is wrapped by the catch below.
            Dim strSql = _
                "SELECT [Cost], " & _
                "[StoreID], " & _
                "[ID], " & _
                "[OrderID], " & _
                "[ItemID], " & _
                "[FullPrice], " & _
                "[PriceSource], " & _
                "[Price], " & _
                "[QuantityOnOrder], " & _
                "[SalesRepID], " & _
                "[Taxable], " & _
                "[DetailID], " & _
                "[Description], " & _
                "[QuantityRTD], " & _
                "[LastUpdated], " & _
                "[Comment], " & _
                "[DBTimeStamp], " & _
                "[DiscountReasonCodeID], " & _
                "[ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], " & _
                "[TransactionTime], " & _
                "[IsAddMoney], " & _
                "[VoucherID] " & _
                "FROM [OrderEntry] " & _
                "ORDER BY " & strOrderBy
            Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)
                scCmd.CommandTimeout = 15
                Using daAdapter As New SqlDataAdapter(scCmd)
                    Dim dtReturn As New clsDbOrderEntry.clsDtOrderEntry
                    ' Rows arrive in the requested order, and the table keeps that order in
                    ' its Rows collection.
                    daAdapter.Fill(dtReturn)
                    Return dtReturn
                End Using
            End Using
        Catch tae As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
    End Function

    '''<summary>
    '''Given a connection, get a data table containing all records in the underlying database table OrderEntry with the supplied parameter values.
    '''</summary>
    '''<param name="scConnection">The SqlConnection to use when communicating with the database.</param>
    '''<param name="stTransaction">The SqlTransaction to use when communicating with the database.</param>
    ''' <param name="aspParams">An array of SqlParameter containing the parameters to apply in the query.</param>
    ''' <remarks>
    ''' All searches are conducted as exact matches using the equality operator.
    ''' To perform an inexact search, refer to the overload version which takes a WHERE statement.
    ''' </remarks>
    Friend Shared Function GetDataTable(scConnection As SqlConnection, _
                                        stTransaction As SqlTransaction, _
                                        ParamArray aspParams() As SqlParameter) As clsDbOrderEntry.clsDtOrderEntry
        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = _
                "SELECT [Cost], " & _
                "[StoreID], " & _
                "[ID], " & _
                "[OrderID], " & _
                "[ItemID], " & _
                "[FullPrice], " & _
                "[PriceSource], " & _
                "[Price], " & _
                "[QuantityOnOrder], " & _
                "[SalesRepID], " & _
                "[Taxable], " & _
                "[DetailID], " & _
                "[Description], " & _
                "[QuantityRTD], " & _
                "[LastUpdated], " & _
                "[Comment], " & _
                "[DBTimeStamp], " & _
                "[DiscountReasonCodeID], " & _
                "[ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], " & _
                "[TransactionTime], " & _
                "[IsAddMoney], " & _
                "[VoucherID] " & _
                "FROM [OrderEntry]"
            For Each sp As SqlParameter In aspParams
                If (Not sp.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If (lstWhere.Count > 0) Then
                ' An empty ParamArray adds no WHERE, making this call return the whole table
                ' like the parameterless overload.
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)
                scCmd.CommandTimeout = 15
                ' These parameter objects become owned by this command's collection, so the
                ' caller builds new ones for any later query.
                scCmd.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCmd)
                    Dim dtReturn As New clsDbOrderEntry.clsDtOrderEntry
                    ' An empty table is returned when nothing matches; the result is never
                    ' Nothing.
                    daAdapter.Fill(dtReturn)
                    Return dtReturn
                End Using
            End Using
        Catch tae As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
    End Function

    '''<summary>
    '''Given a connection, get a dataset of all records in OrderEntry with the supplied parameter values.
    '''</summary>
    '''<param name="scConnection">The SqlConnection to use when communicating with the database.</param>
    '''<param name="stTransaction">The SqlTransaction to use when communicating with the database.</param>
    ''' <param name="strOrderBy">String value for the ORDER BY clause of the query.</param>
    ''' <param name="aspParams">An array of SqlParameter containing the parameters to apply in the query.</param>
    ''' <returns>A clsDtOrderEntry object.</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, scConnection As SqlConnection, _
                                            ByVal stTransaction As SqlTransaction, _
                                            ParamArray aspParams() As SqlParameter) As clsDbOrderEntry.clsDtOrderEntry
        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = _
                "SELECT [Cost], " & _
                "[StoreID], " & _
                "[ID], " & _
                "[OrderID], " & _
                "[ItemID], " & _
                "[FullPrice], " & _
                "[PriceSource], " & _
                "[Price], " & _
                "[QuantityOnOrder], " & _
                "[SalesRepID], " & _
                "[Taxable], " & _
                "[DetailID], " & _
                "[Description], " & _
                "[QuantityRTD], " & _
                "[LastUpdated], " & _
                "[Comment], " & _
                "[DBTimeStamp], " & _
                "[DiscountReasonCodeID], " & _
                "[ReturnReasonCodeID], " & _
                "[TaxChangeReasonCodeID], " & _
                "[TransactionTime], " & _
                "[IsAddMoney], " & _
                "[VoucherID] " & _
                "FROM [OrderEntry]"
            For Each sp As SqlParameter In aspParams
                If (Not sp.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Each parameter filters by equality on the column named after it; "@OrderID"
                ' compares [OrderID].
                lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If (lstWhere.Count > 0) Then
                ' Conditions are joined with AND. With no parameters, the statement goes
                ' straight from FROM to ORDER BY and sorts the whole table.
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' ORDER BY must follow the WHERE clause, so it is appended only after the
            ' conditions. strOrderBy is inserted as SQL text with the same rule as the other
            ' GetDataTableSort: a valid ORDER BY list, never empty.
            strSql &= " ORDER BY " & strOrderBy
            Using scCmd As New SqlCommand(strSql, scConnection, stTransaction)
                scCmd.CommandTimeout = 15
                scCmd.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(scCmd)
                    Dim dtReturn As New clsDbOrderEntry.clsDtOrderEntry
                    daAdapter.Fill(dtReturn)
                    Return dtReturn
                End Using
            End Using
        Catch tae As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " & ex.Message, ex)
        End Try
    End Function

End Class
