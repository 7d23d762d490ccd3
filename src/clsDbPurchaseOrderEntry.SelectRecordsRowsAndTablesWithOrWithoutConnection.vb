' Builds and runs SELECT queries that read every listed column of [PurchaseOrderEntry] and return
' the rows as a typed dataset, a typed table or the first typed row. The filtered variants turn
' each SqlParameter into a WHERE term named after the parameter without its '@' and join the terms
' with AND. The same parameter objects are then attached to the command, so the values travel as
' parameters and are not spliced into the SQL text. The Like variants use LIKE for string values,
' and the Sort variants append an ORDER BY only after the sort text passes a pattern check.
' GetRecordLike opens its own connection from Settings.RmsConnectionString, while every other
' method uses a connection the caller supplies.
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Threading

Partial Friend NotInheritable Class clsDbPurchaseOrderEntry

    ''' <summary>Retrieve records from the database table [PurchaseOrderEntry].</summary>
    ''' <param name="aspParams">(optional) Parameters array used to define the WHERE clause.</param>
    ''' <returns>Returns a <see cref="DataSet">dataset</see> containing records from the database table [PurchaseOrderEntry].</returns>
    Friend Shared Function GetRecordLike(ParamArray aspParams() As SqlParameter) As clsDsPurchaseOrderEntry

        ' Opens a private connection for this one call, so unlike the other methods here it needs
        ' no connection argument; with no parameters the dataset receives the whole table.
        Try

            ' Collects one predicate per parameter, in the order the arguments were passed; the
            ' terms are joined with AND further down.
            Dim lstWhere As New List(Of String)

            Dim strSQL As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered]" & _
                                   ", [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem]" & _
                                   ", [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"

            ' Each column name is the parameter name with '@' trimmed from both ends, so a
            ' parameter must be named after the column it filters; for example @ItemID filters
            ' [ItemID].
            For Each sqlParam As SqlParameter In aspParams

                ' The name is checked before any SQL runs; this ApplicationException is thrown
                ' inside the Try, so the general Catch below wraps it and callers receive it as
                ' the InnerException.
                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                End If

                ' The operator depends on the runtime type of Value. A String such as "h%d" for
                ' @ItemDescription gives "[ItemDescription] LIKE @ItemDescription", which matches
                ' "hd" and "hard", while an Integer 5 for @ItemID gives "[ItemID] = @ItemID".
                If TypeOf sqlParam.Value Is String Then
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
                Else
                    ' Values that are not strings, including DBNull, get an equality test; under
                    ' SQL Server's default ANSI_NULLS setting a comparison with NULL matches no
                    ' rows.
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                End If
            Next

            ' Example: @StoreID = 1 and @ItemID = 5 append " WHERE [StoreID] = @StoreID AND
            ' [ItemID] = @ItemID". With no parameters nothing is appended and every row is read.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

            ' The nested Using blocks dispose the connection, command and adapter even when Open
            ' or Fill throws.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)

                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)

                    ' CommandTimeout is measured in seconds; a query that runs longer than 15
                    ' seconds raises a SqlException, which reaches the caller wrapped by the Catch
                    ' below.
                    scCommand.CommandTimeout = 15

                    ' Supplies the values for the placeholders written into the WHERE text.
                    ' ADO.NET lets a SqlParameter belong to only one command's collection, so
                    ' callers should pass new parameter objects on each call.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlDataAdapter(scCommand)

                        ' Assigning to the function name sets the return value, which the caller
                        ' then owns.
                        GetRecordLike = New clsDsPurchaseOrderEntry

                        ' Fill writes the result into the dataset table named "PurchaseOrderEntry"
                        ' and creates that table if the dataset has none by that name.
                        sdaAdapter.Fill(GetRecordLike, "PurchaseOrderEntry")

                    End Using
                End Using

                scConnection.Close()

            End Using

        Catch ex As ThreadAbortException

            ' A thread abort is rethrown as it is, so it does not end up hidden inside an
            ' ApplicationException.
            Throw

        Catch ex As Exception

            ' Any other failure, including a failed '@' check above, is rethrown with the table
            ' name and the original message, and the original exception is kept as InnerException.
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetRecord: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>Retrieve a record from the database table [PurchaseOrderEntry].</summary>
    ''' <param name="scConnection">A reference to a <see cref="SqlConnection">SqlConnection</see> object.</param>
    ''' <returns>Returns a single data row, or <verbatim>Nothing</verbatim>, from the database table [PurchaseOrderEntry].</returns>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrPurchaseOrderEntry

        ' Stays Nothing when the query returns no rows, and Nothing is then the result the caller
        ' sees.
        GetDataRow = Nothing

        Try

            ' With no WHERE and no ORDER BY the query reads the whole table and only the first row
            ' returned is kept, so the query does not determine which row that is.
            Dim strSQL As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered]" & _
                                   ", [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem]" & _
                                   ", [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"

            ' The caller owns scConnection. Fill opens a closed connection and closes it again
            ' afterwards, and leaves an open connection open, so several calls can share one open
            ' connection.
            Using scCommand As New SqlCommand(strSQL, scConnection)

                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    Using dtSource As New clsDtPurchaseOrderEntry

                        sdaAdapter.Fill(dtSource)

                        ' The cast relies on the typed table creating its rows as
                        ' clsDrPurchaseOrderEntry.
                        If dtSource.Rows.Count > 0 Then GetDataRow = DirectCast(dtSource.Rows(0), clsDrPurchaseOrderEntry)

                    End Using
                End Using
            End Using

        Catch ex As ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataRow: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>Retrieve records from the database table [PurchaseOrderEntry].</summary>
    ''' <param name="scConnection">A reference to a <see cref="SqlConnection">SqlConnection</see> object.</param>
    ''' <param name="aspParams">(optional) Parameters array used to define the WHERE clause.</param>
    ''' <returns>Returns a single datarow, or <verbatim>Nothing</verbatim>, from the database table [PurchaseOrderEntry].</returns>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrPurchaseOrderEntry

        ' An empty result leaves this as Nothing; when several rows match, only the first is
        ' returned.
        GetDataRow = Nothing

        Try

            ' Builds the same predicates as GetRecordLike, except that every term here uses '='
            ' whatever the type of the value, so a string containing '%' is compared literally.
            Dim lstWhere As New List(Of String)

            Dim strSQL As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered]" & _
                                   ", [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem]" & _
                                   ", [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"

            For Each sqlParam As SqlParameter In aspParams

                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                End If

                lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
            Next

            ' Example: a single @OrderNumber parameter appends " WHERE [OrderNumber] =
            ' @OrderNumber"; with no parameters this overload behaves like the one without
            ' parameters.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

            Using scCommand As New SqlCommand(strSQL, scConnection)

                scCommand.CommandTimeout = 15

                ' Attaches the caller's parameter objects to this command, so the same
                ' one-collection-per-parameter rule applies.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    Using dtSource As New clsDtPurchaseOrderEntry

                        sdaAdapter.Fill(dtSource)

                        If dtSource.Rows.Count > 0 Then GetDataRow = DirectCast(dtSource.Rows(0), clsDrPurchaseOrderEntry)

                    End Using
                End Using
            End Using

        Catch ex As ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataRow: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>Retrieve records from the database table [PurchaseOrderEntry].</summary>
    ''' <param name="scConnection">A reference to a <see cref="SqlConnection">SqlConnection</see> object.</param>
    ''' <param name="aspParams">(optional) Parameters array used to define the WHERE clause.</param>
    ''' <returns>Returns a single datarow, or <verbatim>Nothing</verbatim>, from the database table [PurchaseOrderEntry].</returns>
    ''' <remarks>Use the wildcard character '%' to match any number of characters. For example, "h%d" would match both "hd" and "hard".</remarks>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrPurchaseOrderEntry

        ' Behaves like the filtered GetDataRow, except that string values use LIKE; when a pattern
        ' matches several rows, the query does not determine which one comes first.
        GetDataRowLike = Nothing

        Try

            Dim lstWhere As New List(Of String)

            Dim strSQL As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered]" & _
                                   ", [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem]" & _
                                   ", [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"

            For Each sqlParam As SqlParameter In aspParams

                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                End If

                ' LIKE is chosen only when Value holds a String, so a number passed as text, such
                ' as "5", is still matched with LIKE.
                If TypeOf sqlParam.Value Is String Then
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
                Else
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

            Using scCommand As New SqlCommand(strSQL, scConnection)

                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    Using dtSource As New clsDtPurchaseOrderEntry

                        sdaAdapter.Fill(dtSource)

                        If dtSource.Rows.Count > 0 Then GetDataRowLike = DirectCast(dtSource.Rows(0), clsDrPurchaseOrderEntry)

                    End Using
                End Using
            End Using

        Catch ex As ThreadAbortException

            Throw

        Catch ex As Exception

            ' Wraps the failure in the same way as the other methods, with the original exception
            ' kept as InnerException.
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataRow: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>Retrieve a record from the database table [PurchaseOrderEntry].</summary>
    ''' <param name="scConnection">A reference to a <see cref="SqlConnection">SqlConnection</see> object.</param>
    ''' <param name="intID">[ID] value used to retrieve the record to be returned.</param>
    ''' <returns>Returns a single data row, or <verbatim>Nothing</verbatim>, from the database table [PurchaseOrderEntry].</returns>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDrPurchaseOrderEntry

        ' Passing an Integer selects this overload over the ParamArray one, and the result is
        ' Nothing when no row has that ID.
        GetDataRow = Nothing

        Try

            Dim strSQL As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered]" & _
                                   ", [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem]" & _
                                   ", [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry] WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSQL, scConnection)

                scCommand.CommandTimeout = 15
                ' AddWithValue infers an int SQL type from the Integer argument, so [ID] is
                ' compared as a number.
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    Using dtSource As New clsDtPurchaseOrderEntry

                        sdaAdapter.Fill(dtSource)

                        If dtSource.Rows.Count > 0 Then GetDataRow = DirectCast(dtSource.Rows(0), clsDrPurchaseOrderEntry)

                    End Using
                End Using
            End Using

        Catch ex As ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataRow: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)

        End Try

    End Function


    ''' <summary>Retrieve records from the database table [PurchaseOrderEntry].</summary>
    ''' <param name="scConnection">A reference to a <see cref="SqlConnection">SqlConnection</see> object.</param>
    ''' <returns>Returns a <see cref="clsDtPurchaseOrderEntry">data table</see> containing records from the database table [PurchaseOrderEntry].</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtPurchaseOrderEntry

        ' Returns every row unsorted; an empty table gives an empty typed table, never Nothing.
        Try

            Dim strSQL As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered]" & _
                                   ", [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem]" & _
                                   ", [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"

            Using scCommand As New SqlCommand(strSQL, scConnection)

                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' No Using here, because the table is handed to the caller, who becomes
                    ' responsible for disposing it.
                    Dim dtReturn As New clsDtPurchaseOrderEntry

                    sdaAdapter.Fill(dtReturn)

                    ' Returning from inside the Using blocks still disposes the adapter and the
                    ' command before control leaves.
                    Return dtReturn

                End Using
            End Using

        Catch ex As ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataTable: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)

        End Try

    End Function
    ''' <summary>Retrieve records from the database table [PurchaseOrderEntry].</summary>
    ''' <param name="strOrderBy">Field(s) by which to sort the records.</param>
    ''' <param name="scConnection">A reference to a <see cref="SqlConnection">SqlConnection</see> object.</param>
    ''' <returns>Returns a <see cref="clsDtPurchaseOrderEntry">data table</see> containing records from the database table [PurchaseOrderEntry].</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtPurchaseOrderEntry

        ' Returns the whole table sorted by the caller's expression; the connection is handled by
        ' Fill in the same way as in GetDataRow.
        Try

            ' ORDER BY cannot be sent as a parameter, so the text is checked before it is spliced
            ' in. The pattern accepts comma-separated terms, each a [bracketed] name or a run of
            ' word characters, optionally qualified by one dotted part and optionally followed by
            ' ASC or DESC in any case. "[OrderNumber] DESC, ItemID" passes, while "Price * 2"
            ' throws. A Nothing value makes IsMatch throw, and that error is wrapped below.
            If Not Regex.IsMatch(strOrderBy, "^\s*(\[[^\]]+\]|\w+)(\.(\[[^\]]+\]|\w+))?(\s+(ASC|DESC))?(\s*,\s*(\[[^\]]+\]|\w+)(\.(\[[^\]]+\]|\w+))?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            ' The validated text is appended exactly as given. Column names are not compared with
            ' the table, so an unknown name fails only when the server runs the query.
            Dim strSQL As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered]" & _
                                   ", [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem]" & _
                                   ", [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry] ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSQL, scConnection)

                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    Dim dtReturn As New clsDtPurchaseOrderEntry

                    sdaAdapter.Fill(dtReturn)

                    Return dtReturn

                End Using
            End Using

        Catch ex As ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataTable: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)

        End Try

    End Function
    ''' <summary>Retrieve records from the database table [PurchaseOrderEntry].</summary>
    ''' <param name="scConnection">A reference to a <see cref="SqlConnection">SqlConnection</see> object.</param>
    ''' <param name="aspParams">(optional) Parameters array used to define the WHERE clause.</param>
    ''' <returns>Returns a <see cref="clsDtPurchaseOrderEntry">data table</see> containing records from the database table [PurchaseOrderEntry].</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPurchaseOrderEntry

        ' Filters with '=' on each parameter; with no parameters it returns the whole table, the
        ' same as the overload without parameters.
        Try

            Dim lstWhere As New List(Of String)

            Dim strSQL As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered]" & _
                                   ", [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem]" & _
                                   ", [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"

            For Each sqlParam As SqlParameter In aspParams

                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                End If

                ' Example: @PurchaseOrderID = 42 gives "[PurchaseOrderID] = @PurchaseOrderID",
                ' which returns every entry whose [PurchaseOrderID] is 42.
                lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
            Next

            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

            Using scCommand As New SqlCommand(strSQL, scConnection)

                scCommand.CommandTimeout = 15

                ' Attaches the caller's parameter objects, which then belong to this command.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    Dim dtReturn As New clsDtPurchaseOrderEntry

                    sdaAdapter.Fill(dtReturn)

                    Return dtReturn

                End Using
            End Using

        Catch ex As ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataTable: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)

        End Try

    End Function
    ''' <summary>Retrieve records from the database table [PurchaseOrderEntry].</summary>
    ''' <param name="strOrderBy">Field(s) by which to sort the records.</param>
    ''' <param name="scConnection">A reference to a <see cref="SqlConnection">SqlConnection</see> object.</param>
    ''' <param name="aspParams">(optional) Parameters array used to define the WHERE clause.</param>
    ''' <returns>Returns a <see cref="clsDtPurchaseOrderEntry">data table</see> containing records from the database table [PurchaseOrderEntry].</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPurchaseOrderEntry

        ' The WHERE clause and its '@' checks are handled before the sort text is validated, so a
        ' bad parameter name is reported ahead of a bad sort expression.
        Try

            Dim lstWhere As New List(Of String)

            Dim strSQL As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered]" & _
                                   ", [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem]" & _
                                   ", [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"

            For Each sqlParam As SqlParameter In aspParams

                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                End If

                lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
            Next

            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

            ' Uses the same pattern as the GetDataTableSort overload without parameters, and both
            ' places need to change together if the accepted sort syntax changes.
            If Not Regex.IsMatch(strOrderBy, "^\s*(\[[^\]]+\]|\w+)(\.(\[[^\]]+\]|\w+))?(\s+(ASC|DESC))?(\s*,\s*(\[[^\]]+\]|\w+)(\.(\[[^\]]+\]|\w+))?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            ' ORDER BY has to follow WHERE. Example: @StoreID with "ItemID DESC" ends the query
            ' with " WHERE [StoreID] = @StoreID ORDER BY ItemID DESC".
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSQL, scConnection)

                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    Dim dtReturn As New clsDtPurchaseOrderEntry

                    sdaAdapter.Fill(dtReturn)

                    Return dtReturn

                End Using
            End Using

        Catch ex As ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataTable: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)

        End Try

    End Function
    ''' <summary>Retrieve records from the database table [PurchaseOrderEntry].</summary>
    ''' <param name="scConnection">A reference to a <see cref="SqlConnection">SqlConnection</see> object.</param>
    ''' <param name="aspParams">(optional) Parameters array used to define the WHERE clause.</param>
    ''' <returns>Returns a <see cref="clsDtPurchaseOrderEntry">data table</see> containing records from the database table [PurchaseOrderEntry].</returns>
    ''' <remarks>Use the wildcard character '%' to match any number of characters. For example, "h%d" would match both "hd" and "hard".</remarks>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPurchaseOrderEntry

        ' Returns every row that matches all the terms: LIKE for string values and '=' for all
        ' other values, with no sorting.
        Try

            Dim lstWhere As New List(Of String)

            Dim strSQL As String = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID], [PurchaseOrderID], [QuantityOrdered]" & _
                                   ", [QuantityReceived], [ItemID], [OrderNumber], [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem]" & _
                                   ", [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"

            For Each sqlParam As SqlParameter In aspParams

                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                End If

                ' Example: @ItemDescription = "%bolt%" together with @StoreID = 3 gives
                ' "[ItemDescription] LIKE @ItemDescription AND [StoreID] = @StoreID".
                If TypeOf sqlParam.Value Is String Then
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
                Else
                    lstWhere.Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")

            Using scCommand As New SqlCommand(strSQL, scConnection)

                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    Dim dtReturn As New clsDtPurchaseOrderEntry

                    ' When nothing matches, the typed table is returned empty rather than as
                    ' Nothing.
                    sdaAdapter.Fill(dtReturn)

                    Return dtReturn

                End Using
            End Using

        Catch ex As ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataTable: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)

        End Try

    End Function

End Class
