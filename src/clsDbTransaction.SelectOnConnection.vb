' Reads rows of the [Transaction] table over a SqlConnection that the caller supplies, and returns
' them either as a typed clsDtTransaction table or as a typed clsDsTransaction data set. Each
' method builds a fixed SELECT of the same eighteen columns. It then narrows the query by a
' transaction number, or by SqlParameter objects whose names also serve as column names. Some
' methods append an ORDER BY text that is first checked against one shared regular expression, and
' the "Like" variants test String-valued parameters with LIKE instead of "=". Every method runs
' its query through a SqlDataAdapter with a 15 second timeout and wraps any failure other than a
' thread abort in an ApplicationException.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Threading

Partial Friend NotInheritable Class clsDbTransaction

    Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, _
     ParamArray aspParams As SqlParameter()) As clsDtTransaction
        Try
            ' Holds one comparison per parameter; it stays empty when no parameters are passed,
            ' and that is what leaves out the WHERE clause further down.
            Dim slNames As New List(Of String)
            ' Every method selects the same eighteen columns, so the tables and data sets they
            ' return all share one shape.
            Dim strSql As String = "SELECT " & _
             "[ShipToID]" & ", " & _
             "[StoreID]" & ", " & _
             "[TransactionNumber]" & ", " & _
             "[BatchNumber]" & ", " & _
             "[Time]" & ", " & _
             "[CustomerID]" & ", " & _
             "[CashierID]" & ", " & _
             "[Total]" & ", " & _
             "[SalesTax]" & ", " & _
             "[Comment]" & ", " & _
             "[ReferenceNumber]" & ", " & _
             "[DBTimeStamp]" & ", " & _
             "[Status]" & ", " & _
             "[ExchangeID]" & ", " & _
             "[ChannelType]" & ", " & _
             "[RecallID]" & ", " & _
             "[RecallType]" & ", " & _
             "[MRSUploaded]" & _
             " FROM [Transaction]"
            For Each spParam As SqlParameter In aspParams
                ' The name is used verbatim as the SQL placeholder, so it must carry the "@" that
                ' SqlClient expects. This check sits inside the Try, so the caller receives it
                ' wrapped by the Catch at the end with the "Error retrieving data" prefix.
                If Not spParam.ParameterName.StartsWith("@") Then _
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                ' Trim strips "@" from both ends, so "@Total" yields the column "[Total]". The
                ' stripped name must match a column of [Transaction]; otherwise SQL Server rejects
                ' the query and the error comes back wrapped.
                slNames.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
            Next
            ' Joining with " AND " means a row must satisfy every parameter at once; this list
            ' cannot express an OR between conditions.
            If slNames.Count > 0 Then strSql += " WHERE " + Join(slNames.ToArray(), " AND ")
            ' The pattern accepts only a comma-separated list of column references. Each one is a
            ' bare word or a bracketed name of word characters and spaces, may be dotted into
            ' several parts, and may be followed by ASC or DESC in any case. For example "[Time]
            ' DESC, StoreID" passes, while text containing a semicolon, a quote or a parenthesis
            ' fails. A Nothing value makes IsMatch throw ArgumentNullException, which the outer
            ' Catch wraps like any other error.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " + strOrderBy)
            ' Appended after the WHERE clause so the statement keeps the SELECT, FROM, WHERE,
            ' ORDER BY order that SQL Server requires.
            strSql += " ORDER BY " + strOrderBy

            ' The command and adapter are disposed when Return leaves these Using blocks; the
            ' filled table has already been handed back and is not affected.
            Using scmdCommand As New SqlCommand(strSql, scConnection)
                ' CommandTimeout is in seconds. A query still running after 15 seconds raises a
                ' SqlException, which is wrapped by the Catch below.
                scmdCommand.CommandTimeout = 15
                ' Adds the caller's parameter objects to the command, so each "@X" placeholder
                ' written above is bound to its value when the query runs.
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    ' A new table is created on each call, and these Shared methods keep no data
                    ' between calls.
                    Dim dt As New clsDtTransaction
                    ' Fill opens the connection if it is closed and closes it again afterwards; a
                    ' connection that was already open is left open.
                    sdaAdapter.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch tae As ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not disguised as an
            ' ApplicationException by the general handler that follows.
            Throw

        Catch ex As Exception
            ' Wraps every other failure, including the validation errors thrown above, and keeps
            ' the original as InnerException. For example, a rejected sort text surfaces as
            ' "clsDbTransaction.GetDataTable: Error retrieving data from table "Transaction":
            ' Invalid ORDER BY clause: ...".
            Throw New ApplicationException( _
             "clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " + ex.Message, ex)
        End Try
    End Function
    Friend Shared Function GetDataTableLike(scConnection As SqlConnection, _
     ParamArray aspParams As SqlParameter()) As clsDtTransaction
        Try
            Dim slNames As New List(Of String)
            Dim strSql As String = "SELECT " & _
             "[ShipToID]" & ", " & _
             "[StoreID]" & ", " & _
             "[TransactionNumber]" & ", " & _
             "[BatchNumber]" & ", " & _
             "[Time]" & ", " & _
             "[CustomerID]" & ", " & _
             "[CashierID]" & ", " & _
             "[Total]" & ", " & _
             "[SalesTax]" & ", " & _
             "[Comment]" & ", " & _
             "[ReferenceNumber]" & ", " & _
             "[DBTimeStamp]" & ", " & _
             "[Status]" & ", " & _
             "[ExchangeID]" & ", " & _
             "[ChannelType]" & ", " & _
             "[RecallID]" & ", " & _
             "[RecallType]" & ", " & _
             "[MRSUploaded]" & _
             " FROM [Transaction]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                ' TypeOf on Nothing is False, so a parameter without a value, or one set to
                ' DBNull, falls through to the "=" branch. A String with no % or _ in it acts much
                ' like an exact match under LIKE.
                If TypeOf spParam.Value Is String Then
                    slNames.Add("[" + spParam.ParameterName.Trim("@"c) + "] LIKE " + spParam.ParameterName)
                Else
                    slNames.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
                End If
            Next
            If slNames.Count > 0 Then strSql += " WHERE " + Join(slNames.ToArray(), " AND ")

            Using scmdCommand As New SqlCommand(strSql, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    Dim dt As New clsDtTransaction
                    sdaAdapter.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch tae As ThreadAbortException
            Throw

        Catch ex As Exception
            ' Every table-returning overload puts "GetDataTable" in this message, so only the
            ' inner exception and the stack trace tell the overloads apart.
            Throw New ApplicationException( _
             "clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " + ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Combines the LIKE filtering of GetDataTableLike with the validated sort of GetDataTableSort.
    ''' The WHERE clause is finished before the sort text is checked, but a rejected sort still
    ''' stops the method before any command is created.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(strOrderBy As String, scConnection As SqlConnection, _
     ParamArray aspParams As SqlParameter()) As clsDtTransaction
        Try
            Dim slNames As New List(Of String)
            Dim strSql As String = "SELECT " & _
             "[ShipToID]" & ", " & _
             "[StoreID]" & ", " & _
             "[TransactionNumber]" & ", " & _
             "[BatchNumber]" & ", " & _
             "[Time]" & ", " & _
             "[CustomerID]" & ", " & _
             "[CashierID]" & ", " & _
             "[Total]" & ", " & _
             "[SalesTax]" & ", " & _
             "[Comment]" & ", " & _
             "[ReferenceNumber]" & ", " & _
             "[DBTimeStamp]" & ", " & _
             "[Status]" & ", " & _
             "[ExchangeID]" & ", " & _
             "[ChannelType]" & ", " & _
             "[RecallID]" & ", " & _
             "[RecallType]" & ", " & _
             "[MRSUploaded]" & _
             " FROM [Transaction]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                ' Only the runtime type of Value picks the operator, not the parameter's
                ' SqlDbType. A parameter declared with a string type but given a non-String value
                ' is therefore compared with "=".
                If TypeOf spParam.Value Is String Then
                    slNames.Add("[" + spParam.ParameterName.Trim("@"c) + "] LIKE " + spParam.ParameterName)
                Else
                    slNames.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
                End If
            Next
            If slNames.Count > 0 Then strSql += " WHERE " + Join(slNames.ToArray(), " AND ")
            ' This is the same pattern used by every sorting method here, and each method carries
            ' its own copy of it.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " + strOrderBy)
            strSql += " ORDER BY " + strOrderBy

            Using scmdCommand As New SqlCommand(strSql, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    Dim dt As New clsDtTransaction
                    sdaAdapter.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch tae As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " + ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the rows whose [TransactionNumber] equals the given number. The number travels as a
    ''' parameter, so no text from the caller reaches the SQL string. A number with no match yields
    ''' an empty table, not an error.
    ''' </summary>
    Friend Shared Function GetDataTable(scConnection As SqlConnection, intTransactionNumber As Integer) As clsDtTransaction
        Try
            Dim strSql As String = "SELECT " & _
             "[ShipToID]" & ", " & _
             "[StoreID]" & ", " & _
             "[TransactionNumber]" & ", " & _
             "[BatchNumber]" & ", " & _
             "[Time]" & ", " & _
             "[CustomerID]" & ", " & _
             "[CashierID]" & ", " & _
             "[Total]" & ", " & _
             "[SalesTax]" & ", " & _
             "[Comment]" & ", " & _
             "[ReferenceNumber]" & ", " & _
             "[DBTimeStamp]" & ", " & _
             "[Status]" & ", " & _
             "[ExchangeID]" & ", " & _
             "[ChannelType]" & ", " & _
             "[RecallID]" & ", " & _
             "[RecallType]" & ", " & _
             "[MRSUploaded]" & _
             " FROM [Transaction]" & _
             " WHERE [TransactionNumber] = @TransactionNumber"

            Using scmdCommand As New SqlCommand(strSql, scConnection)
                scmdCommand.CommandTimeout = 15
                ' AddWithValue infers SqlDbType.Int from the Integer argument, which fills the
                ' fixed "@TransactionNumber" placeholder in the WHERE clause.
                scmdCommand.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    Dim dt As New clsDtTransaction
                    sdaAdapter.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch tae As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " + ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Checks the sort text before anything else, so an invalid value fails without any SQL being
    ''' built or sent. Otherwise it behaves like GetDataTable, with ORDER BY appended after the
    ''' transaction-number filter.
    ''' </summary>
    Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, intTransactionNumber As Integer) As clsDtTransaction
        Try
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " + strOrderBy)
            Dim strSql As String = "SELECT " & _
             "[ShipToID]" & ", " & _
             "[StoreID]" & ", " & _
             "[TransactionNumber]" & ", " & _
             "[BatchNumber]" & ", " & _
             "[Time]" & ", " & _
             "[CustomerID]" & ", " & _
             "[CashierID]" & ", " & _
             "[Total]" & ", " & _
             "[SalesTax]" & ", " & _
             "[Comment]" & ", " & _
             "[ReferenceNumber]" & ", " & _
             "[DBTimeStamp]" & ", " & _
             "[Status]" & ", " & _
             "[ExchangeID]" & ", " & _
             "[ChannelType]" & ", " & _
             "[RecallID]" & ", " & _
             "[RecallType]" & ", " & _
             "[MRSUploaded]" & _
             " FROM [Transaction]" & _
             " WHERE [TransactionNumber] = @TransactionNumber" & _
             " ORDER BY " & strOrderBy

            Using scmdCommand As New SqlCommand(strSql, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    Dim dt As New clsDtTransaction
                    sdaAdapter.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch tae As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTransaction.GetDataTable: Error retrieving data from table ""Transaction"": " + ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Loads the whole [Transaction] table, unfiltered and unsorted, into a new typed data set.
    ''' </summary>
    Friend Shared Function GetDataSet(scConnection As SqlConnection) As clsDsTransaction
        Try
            Dim strSql As String = "SELECT " & _
             "[ShipToID]" & ", " & _
             "[StoreID]" & ", " & _
             "[TransactionNumber]" & ", " & _
             "[BatchNumber]" & ", " & _
             "[Time]" & ", " & _
             "[CustomerID]" & ", " & _
             "[CashierID]" & ", " & _
             "[Total]" & ", " & _
             "[SalesTax]" & ", " & _
             "[Comment]" & ", " & _
             "[ReferenceNumber]" & ", " & _
             "[DBTimeStamp]" & ", " & _
             "[Status]" & ", " & _
             "[ExchangeID]" & ", " & _
             "[ChannelType]" & ", " & _
             "[RecallID]" & ", " & _
             "[RecallType]" & ", " & _
             "[MRSUploaded]" & _
             " FROM [Transaction]"

            Using scmdCommand As New SqlCommand(strSql, scConnection)
                scmdCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    Dim ds As New clsDsTransaction
                    ' Rows go into the data set's table named "Transaction". If the typed set
                    ' already defines a table with that name, Fill uses it; otherwise the adapter
                    ' creates one.
                    sdaAdapter.Fill(ds, "Transaction")
                    Return ds
                End Using
            End Using

        Catch tae As ThreadAbortException
            Throw

        Catch ex As Exception
            ' Every data-set overload puts "GetDataSet" in this message, so the inner exception
            ' and the stack trace identify the exact overload.
            Throw New ApplicationException( _
             "clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " + ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Sorted form of GetDataSet. The sort text is checked first and placed directly after FROM,
    ''' since this query has no WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection) As clsDsTransaction
        Try
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " + strOrderBy)
            Dim strSql As String = "SELECT " & _
             "[ShipToID]" & ", " & _
             "[StoreID]" & ", " & _
             "[TransactionNumber]" & ", " & _
             "[BatchNumber]" & ", " & _
             "[Time]" & ", " & _
             "[CustomerID]" & ", " & _
             "[CashierID]" & ", " & _
             "[Total]" & ", " & _
             "[SalesTax]" & ", " & _
             "[Comment]" & ", " & _
             "[ReferenceNumber]" & ", " & _
             "[DBTimeStamp]" & ", " & _
             "[Status]" & ", " & _
             "[ExchangeID]" & ", " & _
             "[ChannelType]" & ", " & _
             "[RecallID]" & ", " & _
             "[RecallType]" & ", " & _
             "[MRSUploaded]" & _
             " FROM [Transaction]" & _
             " ORDER BY " & strOrderBy

            Using scmdCommand As New SqlCommand(strSql, scConnection)
                scmdCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    Dim ds As New clsDsTransaction
                    sdaAdapter.Fill(ds, "Transaction")
                    Return ds
                End Using
            End Using

        Catch tae As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " + ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Equality-filtered data-set version. An empty parameter list produces the same unfiltered
    ''' query as the one-argument GetDataSet.
    ''' </summary>
    Friend Shared Function GetDataSet(scConnection As SqlConnection, _
     ParamArray aspParams As SqlParameter()) As clsDsTransaction
        Try
            Dim slNames As New List(Of String)
            Dim strSql As String = "SELECT " & _
             "[ShipToID]" & ", " & _
             "[StoreID]" & ", " & _
             "[TransactionNumber]" & ", " & _
             "[BatchNumber]" & ", " & _
             "[Time]" & ", " & _
             "[CustomerID]" & ", " & _
             "[CashierID]" & ", " & _
             "[Total]" & ", " & _
             "[SalesTax]" & ", " & _
             "[Comment]" & ", " & _
             "[ReferenceNumber]" & ", " & _
             "[DBTimeStamp]" & ", " & _
             "[Status]" & ", " & _
             "[ExchangeID]" & ", " & _
             "[ChannelType]" & ", " & _
             "[RecallID]" & ", " & _
             "[RecallType]" & ", " & _
             "[MRSUploaded]" & _
             " FROM [Transaction]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                ' A single parameter yields a single comparison; "@Status" = 1 gives "WHERE
                ' [Status] = @Status".
                slNames.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
            Next
            If slNames.Count > 0 Then strSql += " WHERE " + Join(slNames.ToArray(), " AND ")

            Using scmdCommand As New SqlCommand(strSql, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    Dim ds As New clsDsTransaction
                    sdaAdapter.Fill(ds, "Transaction")
                    Return ds
                End Using
            End Using

        Catch tae As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " + ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Equality filter plus a validated sort, returning a data set instead of a table.
    ''' </summary>
    Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, _
     ParamArray aspParams As SqlParameter()) As clsDsTransaction
        Try
            Dim slNames As New List(Of String)
            Dim strSql As String = "SELECT " & _
             "[ShipToID]" & ", " & _
             "[StoreID]" & ", " & _
             "[TransactionNumber]" & ", " & _
             "[BatchNumber]" & ", " & _
             "[Time]" & ", " & _
             "[CustomerID]" & ", " & _
             "[CashierID]" & ", " & _
             "[Total]" & ", " & _
             "[SalesTax]" & ", " & _
             "[Comment]" & ", " & _
             "[ReferenceNumber]" & ", " & _
             "[DBTimeStamp]" & ", " & _
             "[Status]" & ", " & _
             "[ExchangeID]" & ", " & _
             "[ChannelType]" & ", " & _
             "[RecallID]" & ", " & _
             "[RecallType]" & ", " & _
             "[MRSUploaded]" & _
             " FROM [Transaction]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                slNames.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
            Next
            If slNames.Count > 0 Then strSql += " WHERE " + Join(slNames.ToArray(), " AND ")
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " + strOrderBy)
            ' Reached only after the pattern check above succeeds, so the text appended here has
            ' the list-of-columns shape described for GetDataTableSort.
            strSql += " ORDER BY " + strOrderBy

            Using scmdCommand As New SqlCommand(strSql, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    Dim ds As New clsDsTransaction
                    sdaAdapter.Fill(ds, "Transaction")
                    Return ds
                End Using
            End Using

        Catch tae As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " + ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' LIKE-filtering data-set version: String values get LIKE and all other values get "=", as in
    ''' GetDataTableLike.
    ''' </summary>
    Friend Shared Function GetDataSetLike(scConnection As SqlConnection, _
     ParamArray aspParams As SqlParameter()) As clsDsTransaction
        Try
            Dim slNames As New List(Of String)
            Dim strSql As String = "SELECT " & _
             "[ShipToID]" & ", " & _
             "[StoreID]" & ", " & _
             "[TransactionNumber]" & ", " & _
             "[BatchNumber]" & ", " & _
             "[Time]" & ", " & _
             "[CustomerID]" & ", " & _
             "[CashierID]" & ", " & _
             "[Total]" & ", " & _
             "[SalesTax]" & ", " & _
             "[Comment]" & ", " & _
             "[ReferenceNumber]" & ", " & _
             "[DBTimeStamp]" & ", " & _
             "[Status]" & ", " & _
             "[ExchangeID]" & ", " & _
             "[ChannelType]" & ", " & _
             "[RecallID]" & ", " & _
             "[RecallType]" & ", " & _
             "[MRSUploaded]" & _
             " FROM [Transaction]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    slNames.Add("[" + spParam.ParameterName.Trim("@"c) + "] LIKE " + spParam.ParameterName)
                Else
                    slNames.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
                End If
            Next
            ' With no parameters this runs the same unfiltered query as GetDataSet(scConnection).
            If slNames.Count > 0 Then strSql += " WHERE " + Join(slNames.ToArray(), " AND ")

            Using scmdCommand As New SqlCommand(strSql, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    Dim ds As New clsDsTransaction
                    sdaAdapter.Fill(ds, "Transaction")
                    Return ds
                End Using
            End Using

        Catch tae As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " + ex.Message, ex)
        End Try
    End Function
    Friend Shared Function GetDataSetLikeSort(strOrderBy As String, scConnection As SqlConnection, _
     ParamArray aspParams As SqlParameter()) As clsDsTransaction
        Try
            Dim slNames As New List(Of String)
            Dim strSql As String = "SELECT " & _
             "[ShipToID]" & ", " & _
             "[StoreID]" & ", " & _
             "[TransactionNumber]" & ", " & _
             "[BatchNumber]" & ", " & _
             "[Time]" & ", " & _
             "[CustomerID]" & ", " & _
             "[CashierID]" & ", " & _
             "[Total]" & ", " & _
             "[SalesTax]" & ", " & _
             "[Comment]" & ", " & _
             "[ReferenceNumber]" & ", " & _
             "[DBTimeStamp]" & ", " & _
             "[Status]" & ", " & _
             "[ExchangeID]" & ", " & _
             "[ChannelType]" & ", " & _
             "[RecallID]" & ", " & _
             "[RecallType]" & ", " & _
             "[MRSUploaded]" & _
             " FROM [Transaction]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    slNames.Add("[" + spParam.ParameterName.Trim("@"c) + "] LIKE " + spParam.ParameterName)
                Else
                    slNames.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
                End If
            Next
            If slNames.Count > 0 Then strSql += " WHERE " + Join(slNames.ToArray(), " AND ")
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " + strOrderBy)
            strSql += " ORDER BY " + strOrderBy

            Using scmdCommand As New SqlCommand(strSql, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    Dim ds As New clsDsTransaction
                    sdaAdapter.Fill(ds, "Transaction")
                    Return ds
                End Using
            End Using

        Catch tae As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " + ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Data-set counterpart of GetDataTable by transaction number; an unknown number leaves the
    ''' "Transaction" table in the returned set empty.
    ''' </summary>
    Friend Shared Function GetDataSet(scConnection As SqlConnection, intTransactionNumber As Integer) As clsDsTransaction
        Try
            Dim strSql As String = "SELECT " & _
             "[ShipToID]" & ", " & _
             "[StoreID]" & ", " & _
             "[TransactionNumber]" & ", " & _
             "[BatchNumber]" & ", " & _
             "[Time]" & ", " & _
             "[CustomerID]" & ", " & _
             "[CashierID]" & ", " & _
             "[Total]" & ", " & _
             "[SalesTax]" & ", " & _
             "[Comment]" & ", " & _
             "[ReferenceNumber]" & ", " & _
             "[DBTimeStamp]" & ", " & _
             "[Status]" & ", " & _
             "[ExchangeID]" & ", " & _
             "[ChannelType]" & ", " & _
             "[RecallID]" & ", " & _
             "[RecallType]" & ", " & _
             "[MRSUploaded]" & _
             " FROM [Transaction]" & _
             " WHERE [TransactionNumber] = @TransactionNumber"

            Using scmdCommand As New SqlCommand(strSql, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddWithValue("@TransactionNumber", intTransactionNumber)
                Using sdaAdapter As New SqlDataAdapter(scmdCommand)
                    Dim ds As New clsDsTransaction
                    sdaAdapter.Fill(ds, "Transaction")
                    Return ds
                End Using
            End Using

        Catch tae As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTransaction.GetDataSet: Error retrieving data from table ""Transaction"": " + ex.Message, ex)
        End Try
    End Function

End Class
