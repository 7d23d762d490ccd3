Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbOrderEntry
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns a typed DataTable based on the supplied SELECT statement.
    ''' </summary>
    ''' <param name="scConnection">Holds a reference to a SQL connection.</param>
    ''' <param name="stTransaction">Holds a reference to a SQL transaction. Can be Nothing.</param>
    ''' <param name="aspParams">Holds a list of 0 or more SQL parameters which should be used by the SELECT command.</param>
    ''' <returns>A clsDtOrderEntry containing the SELECTed data.</returns>
    ''' <remarks>
    ''' - Throws an Exception if the first parameter is Nothing.
    ''' - Throws an ApplicationException if a given SqlParameter does not start with an at "@" character.
    ''' - Throws an Exception if the SELECT operation fails.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------

    Friend Shared Function GetDataTableLike( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
     ) As clsDtOrderEntry
        ' Each parameter becomes one condition, and the conditions are joined with AND, so a row
        ' must satisfy all of them. An empty ParamArray adds no WHERE clause and returns the whole
        ' table. Passing Nothing instead of an array makes For Each throw, and that, like every
        ' other failure here, comes back as an ApplicationException. ThreadAbortException is
        ' caught first and rethrown so an abort is never wrapped.
        Try
            ' Holds all parts for the SQL SELECT command
            Dim lstSqlFilter As New List(Of String)
            ' Holds the SQL SELECT operation itself
            Dim strSQL As String
            ' Holds a single SQL parameter
            Dim spParam As SqlParameter

            ' Retrieve cost, so in order to prevent the Merge method from complaining about the primary key being NULL
            ' when retrieving the records again, which would contain values after the update or insert only. - Aug 14, 2007
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID] FROM [OrderEntry]"

            ' Add individual parameters to the SQL statement
            For Each spParam In aspParams
                ' We only can accept parameter names that start with the at "@" character
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    ' This exception is thrown inside the Try, so the general handler below
                    ' catches it and wraps it again. Callers get an ApplicationException whose
                    ' message is the method prefix followed by this text, with this exception as
                    ' InnerException. A parameter created without a name has an empty
                    ' ParameterName and also ends up here.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                End If

                ' Only a String value produces LIKE, so the caller must put % or _ into the value
                ' to match by pattern. For example, "@Description" holding "%bolt%" gives
                ' "[Description] LIKE @Description". A string without wildcards still goes through
                ' LIKE, so any % or _ inside it acts as a wildcard. A value of Nothing or DBNull
                ' is not a String and gets "=", which never matches a NULL column under SQL
                ' Server's default null comparison.
                If TypeOf spParam.Value Is String Then
                    ' Add a new SQL-Where condition for this parameter
                    lstSqlFilter.Add("[" + spParam.ParameterName.Trim("@"c) + "] LIKE " + spParam.ParameterName)
                Else
                    ' Add a new SQL-Where condition for this parameter
                    lstSqlFilter.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
                End If
            Next

            ' Have any filter conditions been detected?
            If lstSqlFilter.Count > 0 Then
                ' Yes. Add a WHERE clause to the SQL statement to honour the given condition(s)
                strSQL += " WHERE " + Microsoft.VisualBasic.Join(lstSqlFilter.ToArray, " AND ")
            End If

            ' When a transaction is open on the connection, SqlClient requires the command to
            ' carry that same transaction. stTransaction may be Nothing only when no transaction
            ' is pending. Fill opens a closed connection and closes it again afterwards, and
            ' leaves an already open connection open.
            Using cmdSELECT As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Add a 15 seconds timeout period - Jan 14, 2008
                cmdSELECT.CommandTimeout = 15

                ' Define needed parameters for SQL SELECT command
                cmdSELECT.Parameters.AddRange(aspParams)

                Using adSELECT As New SqlDataAdapter(cmdSELECT)
                    ' Fill matches result columns to the typed table's columns by name, so this
                    ' SELECT list and clsDtOrderEntry must stay in step. A selected column the
                    ' table lacks is added to it as an untyped column under the adapter's default
                    ' schema handling.
                    Dim tblRetVal As New clsDtOrderEntry

                    ' SELECT all data
                    adSELECT.Fill(tblRetVal)

                    ' The filled table keeps no link to the adapter or command. Disposing both on
                    ' the way out through the Using blocks leaves the returned rows intact.
                    Return tblRetVal
                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Nothing extra to be done here. Simply let the ThreadAbortException happen.
            Throw
        Catch ex As Exception
            ' Oh-Oh. Something went wrong
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " + ex.Message, ex)
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns a typed DataTable based on the supplied SELECT statement.
    ''' </summary>
    ''' <param name="strOrderBy">Holds the sort order for the returned data.</param>
    ''' <param name="scConnection">Holds a reference to a SQL connection.</param>
    ''' <param name="stTransaction">Holds a reference to a SQL transaction. Can be Nothing.</param>
    ''' <param name="aspParams">Holds a list of 0 or more SQL parameters which should be used by the SELECT command.</param>
    ''' <returns>A clsDtOrderEntry containing the SELECTed data.</returns>
    ''' <remarks>
    ''' - Throws an Exception if the first parameter is Nothing.
    ''' - Throws an ApplicationException if a given SqlParameter does not start with an at "@" character.
    ''' - Throws an Exception if the SELECT operation fails.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------

    Friend Shared Function GetDataTableLikeSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
     ) As clsDtOrderEntry
        ' Builds its filter exactly as GetDataTableLike does: LIKE for String values, "=" for
        ' everything else, all joined with AND. It then sorts by strOrderBy. With no parameters it
        ' returns the whole table in that order.
        Try
            ' Holds all parts for the SQL SELECT command
            Dim lstSqlFilter As New List(Of String)
            ' Holds the SQL SELECT operation itself
            Dim strSQL As String
            ' Holds a single SQL parameter
            Dim spParam As SqlParameter

            ' Retrieve cost, so in order to prevent the Merge method from complaining about the primary key being NULL
            ' when retrieving the records again, which would contain values after the update or insert only. - Aug 14, 2007
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID] FROM [OrderEntry]"

            ' Add individual parameters to the SQL statement
            For Each spParam In aspParams
                ' We only can accept parameter names that start with the at "@" character
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                End If

                ' Trim("@"c) removes the marker from both ends, and the rest is used as the column
                ' name. For example, "@ItemID" becomes "[ItemID] = @ItemID". The name must
                ' therefore be an OrderEntry column, and the parameter name in the SQL text is the
                ' same one supplied in the collection.
                If TypeOf spParam.Value Is String Then
                    ' Add a new SQL-Where condition for this parameter
                    lstSqlFilter.Add("[" + spParam.ParameterName.Trim("@"c) + "] LIKE " + spParam.ParameterName)
                Else
                    ' Add a new SQL-Where condition for this parameter
                    lstSqlFilter.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
                End If
            Next

            ' Have any filter conditions been detected?
            If lstSqlFilter.Count > 0 Then
                ' Yes. Add a WHERE clause to the SQL statement to honour the given condition(s)
                strSQL += " WHERE " + Microsoft.VisualBasic.Join(lstSqlFilter.ToArray, " AND ")
            End If

            ' ORDER BY has to follow the WHERE clause, so it is appended only after the filter is
            ' complete. strOrderBy goes into the SQL text as written, because ORDER BY column
            ' names cannot be passed as parameters. It must be a valid sort list such as
            ' "[OrderID], [ID] DESC". An empty string leaves " ORDER BY " with nothing after it,
            ' which fails when the command runs and comes back wrapped.
            strSQL += " ORDER BY " + strOrderBy
            ' AddRange below attaches the caller's SqlParameter objects to this command's
            ' collection. A SqlParameter can belong to only one collection at a time, and
            ' disposing the command does not detach it. Each call therefore needs new parameter
            ' objects; reusing one from an earlier call fails before any query is sent.
            Using cmdSELECT As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Add a 15 seconds timeout period - Jan 14, 2008
                cmdSELECT.CommandTimeout = 15

                ' Define needed parameters for SQL SELECT command
                cmdSELECT.Parameters.AddRange(aspParams)

                Using adSELECT As New SqlDataAdapter(cmdSELECT)
                    Dim tblRetVal As New clsDtOrderEntry

                    ' SELECT all data
                    adSELECT.Fill(tblRetVal)

                    ' The returned table is detached from the command, so it can be sorted or
                    ' merged by the caller after the connection is closed.
                    Return tblRetVal
                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Nothing extra to be done here. Simply let the ThreadAbortException happen.
            Throw
        Catch ex As Exception
            ' Oh-Oh. Something went wrong
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " + ex.Message, ex)
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns a typed DataTable based on the supplied SELECT statement.
    ''' </summary>
    ''' <param name="scConnection">Holds a reference to a SQL connection.</param>
    ''' <param name="stTransaction">Holds a reference to a SQL transaction. Can be Nothing.</param>
    ''' <param name="intID">Holds ID used for the SELECT statement.</param>
    ''' <returns>A clsDtOrderEntry containing the SELECTed data.</returns>
    ''' <remarks>
    ''' - Throws an Exception if the SELECT operation fails.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------

    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer _
     ) As clsDtOrderEntry
        ' A single ID filter with no sort. An ID with no matching row gives an empty table, not an
        ' error. Connection and query failures come back as an ApplicationException.
        Try
            ' Holds the SQL SELECT operation itself
            Dim strSQL As String

            ' Retrieve cost, so in order to prevent the Merge method from complaining about the primary key being NULL
            ' when retrieving the records again, which would contain values after the update or insert only. - Aug 14, 2007
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID] FROM [OrderEntry] WHERE [ID] = @ID"

            Using cmdSELECT As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Add a 15 seconds timeout period - Jan 14, 2008
                cmdSELECT.CommandTimeout = 15

                ' AddWithValue infers SqlDbType.Int from the Integer argument. The name "@ID" must
                ' match the placeholder in the SQL text exactly.
                cmdSELECT.Parameters.AddWithValue("@ID", intID)

                Using adSELECT As New SqlDataAdapter(cmdSELECT)
                    Dim tblRetVal As New clsDtOrderEntry

                    ' SELECT all data
                    adSELECT.Fill(tblRetVal)

                    Return tblRetVal
                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Nothing extra to be done here. Simply let the ThreadAbortException happen.
            Throw
        Catch ex As Exception
            ' Oh-Oh. Something went wrong
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " + ex.Message, ex)
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns a typed DataTable based on the supplied SELECT statement.
    ''' </summary>
    ''' <param name="strOrderBy">Holds the sort order for the returned data.</param>
    ''' <param name="scConnection">Holds a reference to a SQL connection.</param>
    ''' <param name="stTransaction">Holds a reference to a SQL transaction. Can be Nothing.</param>
    ''' <param name="intID">Holds ID used for the SELECT statement.</param>
    ''' <returns>A clsDtOrderEntry containing the SELECTed data.</returns>
    ''' <remarks>
    ''' - Throws an Exception if the SELECT operation fails.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------

    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer _
     ) As clsDtOrderEntry
        ' Same ID filter as GetDataTable, with strOrderBy appended directly after the WHERE
        ' clause. The sort text is not checked here, so an invalid list surfaces as a wrapped
        ' error when the command runs.
        Try
            ' Holds the SQL SELECT operation itself
            Dim strSQL As String

            ' Retrieve cost, so in order to prevent the Merge method from complaining about the primary key being NULL
            ' when retrieving the records again, which would contain values after the update or insert only. - Aug 14, 2007
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID] FROM [OrderEntry] WHERE [ID] = @ID ORDER BY " + strOrderBy

            ' If the 15-second limit is exceeded, SqlClient raises a SqlException. The handler
            ' below wraps it into an ApplicationException like any other failure.
            Using cmdSELECT As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Add a 15 seconds timeout period - Jan 14, 2008
                cmdSELECT.CommandTimeout = 15

                cmdSELECT.Parameters.AddWithValue("@ID", intID)

                Using adSELECT As New SqlDataAdapter(cmdSELECT)
                    Dim tblRetVal As New clsDtOrderEntry

                    ' SELECT all data
                    adSELECT.Fill(tblRetVal)

                    Return tblRetVal
                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Nothing extra to be done here. Simply let the ThreadAbortException happen.
            Throw
        Catch ex As Exception
            ' Oh-Oh. Something went wrong
            Throw New ApplicationException("clsDbOrderEntry.GetDataTable: Error retrieving data from table ""OrderEntry"": " + ex.Message, ex)
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns a typed DataSet based on the supplied SELECT statement.
    ''' </summary>
    ''' <param name="scConnection">Holds a reference to a SQL connection.</param>
    ''' <param name="stTransaction">Holds a reference to a SQL transaction. Can be Nothing.</param>
    ''' <returns>A clsDsOrderEntry containing the SELECTed data.</returns>
    ''' <remarks>
    ''' - Throws an Exception if the SELECT operation fails.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------

    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction _
     ) As clsDsOrderEntry
        ' A call that passes only a connection and a transaction binds to this overload rather
        ' than the ParamArray one. VB prefers a candidate that needs no ParamArray expansion. Both
        ' overloads return every row of OrderEntry in that case.
        Try
            ' Holds the SQL SELECT operation itself
            Dim strSQL As String

            ' Retrieve cost, so in order to prevent the Merge method from complaining about the primary key being NULL
            ' when retrieving the records again, which would contain values after the update or insert only. - Aug 14, 2007
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID] FROM [OrderEntry]"

            Using cmdSELECT As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Add a 15 seconds timeout period - Jan 14, 2008
                cmdSELECT.CommandTimeout = 15

                ' Fill with "OrderEntry" loads the table of that name in the set and creates a new
                ' one if the set has none. The name must match the typed table in clsDsOrderEntry
                ' for the rows to arrive in its typed columns.
                Using adSELECT As New SqlDataAdapter(cmdSELECT)
                    Dim dsRetVal As New clsDsOrderEntry

                    ' SELECT all data
                    adSELECT.Fill(dsRetVal, "OrderEntry")

                    Return dsRetVal
                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Nothing extra to be done here. Simply let the ThreadAbortException happen.
            Throw
        Catch ex As Exception
            ' Oh-Oh. Something went wrong
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " + ex.Message, ex)
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns a typed DataSet based on the supplied SELECT statement.
    ''' </summary>
    ''' <param name="strOrderBy">Holds the sort order for the returned data.</param>
    ''' <param name="scConnection">Holds a reference to a SQL connection.</param>
    ''' <param name="stTransaction">Holds a reference to a SQL transaction. Can be Nothing.</param>
    ''' <returns>A clsDsOrderEntry containing the SELECTed data.</returns>
    ''' <remarks>
    ''' - Throws an Exception if the SELECT operation fails.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------

    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction _
     ) As clsDsOrderEntry
        ' No filter is applied, so every OrderEntry row is returned in the order given by
        ' strOrderBy. An empty or invalid sort text fails at execution and is wrapped.
        Try
            ' Holds the SQL SELECT operation itself
            Dim strSQL As String

            ' Retrieve cost, so in order to prevent the Merge method from complaining about the primary key being NULL
            ' when retrieving the records again, which would contain values after the update or insert only. - Aug 14, 2007
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID] FROM [OrderEntry] ORDER BY " + strOrderBy

            Using cmdSELECT As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Add a 15 seconds timeout period - Jan 14, 2008
                cmdSELECT.CommandTimeout = 15

                Using adSELECT As New SqlDataAdapter(cmdSELECT)
                    Dim dsRetVal As New clsDsOrderEntry

                    ' SELECT all data
                    adSELECT.Fill(dsRetVal, "OrderEntry")

                    Return dsRetVal
                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Nothing extra to be done here. Simply let the ThreadAbortException happen.
            Throw
        Catch ex As Exception
            ' Oh-Oh. Something went wrong
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " + ex.Message, ex)
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns a typed DataSet based on the supplied SELECT statement.
    ''' </summary>
    ''' <param name="scConnection">Holds a reference to a SQL connection.</param>
    ''' <param name="stTransaction">Holds a reference to a SQL transaction. Can be Nothing.</param>
    ''' <param name="aspParams">Holds a list of 0 or more SQL parameters which should be used by the SELECT command.</param>
    ''' <returns>A clsDsOrderEntry containing the SELECTed data.</returns>
    ''' <remarks>
    ''' - Throws an Exception if the first parameter is Nothing.
    ''' - Throws an ApplicationException if a given SqlParameter does not start with an at "@" character.
    ''' - Throws an Exception if the SELECT operation fails.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------

    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
     ) As clsDsOrderEntry
        ' Filters by exact equality only. Each parameter name, after trimming "@", must be an
        ' OrderEntry column, and all conditions must hold. An empty ParamArray returns every row.
        Try
            ' Holds all parts for the SQL SELECT command
            Dim lstSqlFilter As New List(Of String)
            ' Holds the SQL SELECT operation itself
            Dim strSQL As String
            ' Holds a single SQL parameter
            Dim spParam As SqlParameter

            ' Retrieve cost, so in order to prevent the Merge method from complaining about the primary key being NULL
            ' when retrieving the records again, which would contain values after the update or insert only. - Aug 14, 2007
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID] FROM [OrderEntry]"

            ' Add individual parameters to the SQL statement
            For Each spParam In aspParams
                ' We only can accept parameter names that start with the at "@" character
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    ' Unlike the Like overloads, this one compares every value with "=", strings
                    ' included. A % or _ in a string value is therefore matched literally, and the
                    ' string must equal the column value.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                End If

                ' Add a new SQL-Where condition for this parameter
                lstSqlFilter.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
            Next

            ' Have any filter conditions been detected?
            If lstSqlFilter.Count > 0 Then
                ' Yes. Add a WHERE clause to the SQL statement to honour the given condition(s)
                strSQL += " WHERE " + Microsoft.VisualBasic.Join(lstSqlFilter.ToArray, " AND ")
            End If

            ' The same transaction rule applies here. A command on a connection with a pending
            ' transaction must carry that transaction, otherwise Fill fails and the failure is
            ' wrapped.
            Using cmdSELECT As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Add a 15 seconds timeout period - Jan 14, 2008
                cmdSELECT.CommandTimeout = 15

                ' Define needed parameters for SQL SELECT command
                cmdSELECT.Parameters.AddRange(aspParams)

                Using adSELECT As New SqlDataAdapter(cmdSELECT)
                    Dim dsRetVal As New clsDsOrderEntry

                    ' SELECT all data
                    adSELECT.Fill(dsRetVal, "OrderEntry")

                    Return dsRetVal
                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Nothing extra to be done here. Simply let the ThreadAbortException happen.
            Throw
        Catch ex As Exception
            ' Oh-Oh. Something went wrong
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " + ex.Message, ex)
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns a typed DataSet based on the supplied SELECT statement.
    ''' </summary>
    ''' <param name="strOrderBy">Holds the sort order for the returned data.</param>
    ''' <param name="scConnection">Holds a reference to a SQL connection.</param>
    ''' <param name="stTransaction">Holds a reference to a SQL transaction. Can be Nothing.</param>
    ''' <param name="aspParams">Holds a list of 0 or more SQL parameters which should be used by the SELECT command.</param>
    ''' <returns>A clsDsOrderEntry containing the SELECTed data.</returns>
    ''' <remarks>
    ''' - Throws an Exception if the first parameter is Nothing.
    ''' - Throws an ApplicationException if a given SqlParameter does not start with an at "@" character.
    ''' - Throws an Exception if the SELECT operation fails.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------

    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
     ) As clsDsOrderEntry
        ' The same exact-match filter as the unsorted ParamArray GetDataSet, followed by
        ' strOrderBy. String values are still compared with "=", not LIKE.
        Try
            ' Holds all parts for the SQL SELECT command
            Dim lstSqlFilter As New List(Of String)
            ' Holds the SQL SELECT operation itself
            Dim strSQL As String
            ' Holds a single SQL parameter
            Dim spParam As SqlParameter

            ' Retrieve cost, so in order to prevent the Merge method from complaining about the primary key being NULL
            ' when retrieving the records again, which would contain values after the update or insert only. - Aug 14, 2007
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID] FROM [OrderEntry]"

            ' Add individual parameters to the SQL statement
            For Each spParam In aspParams
                ' We only can accept parameter names that start with the at "@" character
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    ' As in the other overloads, this exception is caught by the general handler
                    ' below and reaches the caller wrapped in a second ApplicationException.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                End If

                ' Add a new SQL-Where condition for this parameter
                lstSqlFilter.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
            Next

            ' Have any filter conditions been detected?
            If lstSqlFilter.Count > 0 Then
                ' Yes. Add a WHERE clause to the SQL statement to honour the given condition(s)
                strSQL += " WHERE " + Microsoft.VisualBasic.Join(lstSqlFilter.ToArray, " AND ")
            End If

            ' The sort clause is added after the optional WHERE clause. Adding it before the
            ' filter would produce SQL that SQL Server rejects.
            strSQL += " ORDER BY " + strOrderBy
            Using cmdSELECT As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Add a 15 seconds timeout period - Jan 14, 2008
                cmdSELECT.CommandTimeout = 15

                ' Define needed parameters for SQL SELECT command
                cmdSELECT.Parameters.AddRange(aspParams)

                Using adSELECT As New SqlDataAdapter(cmdSELECT)
                    Dim dsRetVal As New clsDsOrderEntry

                    ' SELECT all data
                    adSELECT.Fill(dsRetVal, "OrderEntry")

                    Return dsRetVal
                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Nothing extra to be done here. Simply let the ThreadAbortException happen.
            Throw
        Catch ex As Exception
            ' Oh-Oh. Something went wrong
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " + ex.Message, ex)
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns a typed DataSet based on the supplied SELECT statement.
    ''' </summary>
    ''' <param name="scConnection">Holds a reference to a SQL connection.</param>
    ''' <param name="stTransaction">Holds a reference to a SQL transaction. Can be Nothing.</param>
    ''' <param name="aspParams">Holds a list of 0 or more SQL parameters which should be used by the SELECT command.</param>
    ''' <returns>A clsDsOrderEntry containing the SELECTed data.</returns>
    ''' <remarks>
    ''' - Throws an Exception if the first parameter is Nothing.
    ''' - Throws an ApplicationException if a given SqlParameter does not start with an at "@" character.
    ''' - Throws an Exception if the SELECT operation fails.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------

    Friend Shared Function GetDataSetLike( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
     ) As clsDsOrderEntry
        ' The DataSet counterpart of GetDataTableLike. String values are matched with LIKE and
        ' other values with "=". The rows go into the set's "OrderEntry" table rather than a
        ' standalone table.
        Try
            ' Holds all parts for the SQL SELECT command
            Dim lstSqlFilter As New List(Of String)
            ' Holds the SQL SELECT operation itself
            Dim strSQL As String
            ' Holds a single SQL parameter
            Dim spParam As SqlParameter

            ' Retrieve cost, so in order to prevent the Merge method from complaining about the primary key being NULL
            ' when retrieving the records again, which would contain values after the update or insert only. - Aug 14, 2007
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID] FROM [OrderEntry]"

            ' Add individual parameters to the SQL statement
            For Each spParam In aspParams
                ' We only can accept parameter names that start with the at "@" character
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                End If

                ' The choice between LIKE and "=" depends on the runtime type of Value, not on
                ' SqlDbType. A number wrapped in a String gets LIKE, and a Nothing value gets "=".
                If TypeOf spParam.Value Is String Then
                    ' Add a new SQL-Where condition for this parameter
                    lstSqlFilter.Add("[" + spParam.ParameterName.Trim("@"c) + "] LIKE " + spParam.ParameterName)
                Else
                    ' Add a new SQL-Where condition for this parameter
                    lstSqlFilter.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
                End If
            Next

            ' Have any filter conditions been detected?
            If lstSqlFilter.Count > 0 Then
                ' Yes. Add a WHERE clause to the SQL statement to honour the given condition(s)
                strSQL += " WHERE " + Microsoft.VisualBasic.Join(lstSqlFilter.ToArray, " AND ")
            End If

            ' The parameters are attached to this command once AddRange runs. They cannot be
            ' reused for another command afterwards, so callers build a new set for each call.
            Using cmdSELECT As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Add a 15 seconds timeout period - Jan 14, 2008
                cmdSELECT.CommandTimeout = 15

                ' Define needed parameters for SQL SELECT command
                cmdSELECT.Parameters.AddRange(aspParams)

                Using adSELECT As New SqlDataAdapter(cmdSELECT)
                    Dim dsRetVal As New clsDsOrderEntry

                    ' SELECT all data
                    adSELECT.Fill(dsRetVal, "OrderEntry")

                    Return dsRetVal
                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Nothing extra to be done here. Simply let the ThreadAbortException happen.
            Throw
        Catch ex As Exception
            ' Oh-Oh. Something went wrong
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " + ex.Message, ex)
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns a typed DataSet based on the supplied SELECT statement.
    ''' </summary>
    ''' <param name="strOrderBy">Holds the sort order for the returned data.</param>
    ''' <param name="scConnection">Holds a reference to a SQL connection.</param>
    ''' <param name="stTransaction">Holds a reference to a SQL transaction. Can be Nothing.</param>
    ''' <param name="aspParams">Holds a list of 0 or more SQL parameters which should be used by the SELECT command.</param>
    ''' <returns>A clsDsOrderEntry containing the SELECTed data.</returns>
    ''' <remarks>
    ''' - Throws an Exception if the first parameter is Nothing.
    ''' - Throws an ApplicationException if a given SqlParameter does not start with an at "@" character.
    ''' - Throws an Exception if the SELECT operation fails.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------

    Friend Shared Function GetDataSetLikeSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
     ) As clsDsOrderEntry
        ' The DataSet counterpart of GetDataTableLikeSort. It applies the same LIKE and "=" rules,
        ' joins them with AND, and sorts by strOrderBy, which is inserted as SQL text.
        Try
            ' Holds all parts for the SQL SELECT command
            Dim lstSqlFilter As New List(Of String)
            ' Holds the SQL SELECT operation itself
            Dim strSQL As String
            ' Holds a single SQL parameter
            Dim spParam As SqlParameter

            ' Retrieve cost, so in order to prevent the Merge method from complaining about the primary key being NULL
            ' when retrieving the records again, which would contain values after the update or insert only. - Aug 14, 2007
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID] FROM [OrderEntry]"

            ' Add individual parameters to the SQL statement
            For Each spParam In aspParams
                ' We only can accept parameter names that start with the at "@" character
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                End If

                If TypeOf spParam.Value Is String Then
                    ' Add a new SQL-Where condition for this parameter
                    lstSqlFilter.Add("[" + spParam.ParameterName.Trim("@"c) + "] LIKE " + spParam.ParameterName)
                Else
                    ' Add a new SQL-Where condition for this parameter
                    lstSqlFilter.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
                End If
            Next

            ' Have any filter conditions been detected?
            If lstSqlFilter.Count > 0 Then
                ' Yes. Add a WHERE clause to the SQL statement to honour the given condition(s)
                strSQL += " WHERE " + Microsoft.VisualBasic.Join(lstSqlFilter.ToArray, " AND ")
            End If

            ' strOrderBy must name OrderEntry columns or select-list positions. Anything else
            ' fails at execution and is wrapped into an ApplicationException.
            strSQL += " ORDER BY " + strOrderBy
            Using cmdSELECT As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Add a 15 seconds timeout period - Jan 14, 2008
                cmdSELECT.CommandTimeout = 15

                ' Define needed parameters for SQL SELECT command
                cmdSELECT.Parameters.AddRange(aspParams)

                ' Disposing the adapter here does not dispose the set it filled. The caller
                ' receives a usable clsDsOrderEntry.
                Using adSELECT As New SqlDataAdapter(cmdSELECT)
                    Dim dsRetVal As New clsDsOrderEntry

                    ' SELECT all data
                    adSELECT.Fill(dsRetVal, "OrderEntry")

                    Return dsRetVal
                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Nothing extra to be done here. Simply let the ThreadAbortException happen.
            Throw
        Catch ex As Exception
            ' Oh-Oh. Something went wrong
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " + ex.Message, ex)
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns a typed DataSet based on the supplied SELECT statement.
    ''' </summary>
    ''' <param name="scConnection">Holds a reference to a SQL connection.</param>
    ''' <param name="stTransaction">Holds a reference to a SQL transaction. Can be Nothing.</param>
    ''' <param name="intID">Holds ID used for the SELECT statement.</param>
    ''' <returns>A clsDsOrderEntry containing the SELECTed data.</returns>
    ''' <remarks>
    ''' - Throws an Exception if the SELECT operation fails.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------

    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer _
     ) As clsDsOrderEntry
        ' Looks up a single ID and places the result in the set's "OrderEntry" table. An ID with
        ' no matching row gives an empty table inside the set, not an error.
        Try
            ' Holds the SQL SELECT operation itself
            Dim strSQL As String

            ' Retrieve cost, so in order to prevent the Merge method from complaining about the primary key being NULL
            ' when retrieving the records again, which would contain values after the update or insert only. - Aug 14, 2007
            strSQL = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID] FROM [OrderEntry] WHERE [ID] = @ID"

            Using cmdSELECT As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Add a 15 seconds timeout period - Jan 14, 2008
                cmdSELECT.CommandTimeout = 15

                ' The Integer argument makes the parameter SqlDbType.Int. The placeholder name in
                ' the SQL text and this name must stay identical.
                cmdSELECT.Parameters.AddWithValue("@ID", intID)

                Using adSELECT As New SqlDataAdapter(cmdSELECT)
                    Dim dsRetVal As New clsDsOrderEntry

                    ' SELECT all data
                    adSELECT.Fill(dsRetVal, "OrderEntry")

                    Return dsRetVal
                End Using

            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Nothing extra to be done here. Simply let the ThreadAbortException happen.
            Throw
        Catch ex As Exception
            ' Oh-Oh. Something went wrong
            Throw New ApplicationException("clsDbOrderEntry.GetDataSet: Error retrieving data from table ""OrderEntry"": " + ex.Message, ex)
        End Try
    End Function

End Class
