Partial Friend NotInheritable Class clsDbPurchaseOrderEntry

#Region "Methods"

#Region "Data retrieval"

#Region "Datatable"

#Region "Like Sort"

    '***************************************************************
    ' Returns a datatable with the specified records
    '***************************************************************
    Friend Shared Function GetDataTableLikeSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
        As clsDtPurchaseOrderEntry

        ' Everything inside this Try, including this method's own ArgumentException and
        ' ApplicationException, reaches the caller wrapped in the ApplicationException built by
        ' the last Catch. The first error is kept as InnerException.
        Try
            ' Concatenate the SQL strings
            Dim strSQL As String

            ' Where SQL
            Dim lstWhereSQL As New List(Of String)

            ' We have to build the parameters array here from
            ' the values which are submitted as strings.
            For Each prmParam As SqlClient.SqlParameter In aspParams
                ' Each parameter name also supplies the column name, so it must start with "@".
                ' "@StoreID" filters column [StoreID]. A name without the "@" is refused before
                ' any SQL is sent.
                If prmParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
                End If
                ' Add the param to the where
                If TypeOf prmParam.Value Is String = True Then
                    ' String values are compared with LIKE, so "%" and "_" in the value act as
                    ' wildcards. For example, "Bolt%" for @ItemDescription matches every
                    ' description starting with "Bolt". A string with no wildcard matches like an
                    ' equality test.
                    lstWhereSQL.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & prmParam.ParameterName)
                Else
                    ' Non-string values use equality. A DBNull value gives "= @Name", which
                    ' matches no rows under the default ANSI_NULLS setting, so this cannot select
                    ' rows where the column is NULL.
                    lstWhereSQL.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
                End If
            Next

            ' Fill matches result columns to the typed table by name, so each column listed here
            ' should exist in clsDtPurchaseOrderEntry; a column that does not exist is added to
            ' the table as an extra column. With no filter parameters there is no WHERE, and every
            ' row is returned.
            strSQL = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID]" & _
             ", [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber]" & _
             ", [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem]" & _
             ", [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"

            ' Add the where statement to our sql statement
            If lstWhereSQL.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereSQL.ToArray, " AND ")
            ' Only allow column names in the sort expression
            If Not System.Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ArgumentException("Invalid sort expression.", "strOrderBy")
            ' The check above lets through only letters, digits, underscore, whitespace, square
            ' brackets, commas and dots. "[StoreID], [ItemID] DESC" is accepted, while
            ' parentheses, quotes, semicolons and dashes are rejected. An empty or Nothing
            ' expression also passes, leaving a bare ORDER BY that the server refuses, so callers
            ' must name at least one column.
            strSQL &= " ORDER BY " & strOrderBy

            ' The command runs on the caller's connection. The caller owns that connection and
            ' still holds it after return.
            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                ' The timeout is in seconds. A query that runs longer fails with a SqlException,
                ' which reaches the caller through the Catch below.
                scmCommand.CommandTimeout = 15
                ' SqlClient lets a parameter object belong to only one parameter collection at a
                ' time. Pass new parameter objects for each call rather than reusing them on
                ' another command.
                scmCommand.Parameters.AddRange(aspParams)
                ' Fill opens the connection if it is closed and closes it again afterwards. A
                ' connection that is already open is left open.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    ' Create the new dataset object to hold the only datatable
                    Dim dtData As New clsDtPurchaseOrderEntry

                    ' Fill the data
                    sdaDataAdapter.Fill(dtData)

                    ' Return the structure
                    Return dtData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This should not be logged.
            Throw
        Catch ex As Exception
            ' ThreadAbortException is caught first so it is rethrown unchanged. This Catch must
            ' stay after that one, or the abort would be wrapped as well.
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataTable: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
    End Function

#End Region

    '***************************************************************
    ' Returns a datatable with the specified records
    '***************************************************************
    Friend Shared Function GetDataTable( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intID As Int32) _
        As clsDtPurchaseOrderEntry

        Try
            ' Concatenate the SQL strings
            Dim strSQL As String

            ' Filters on [ID] only. When no row matches, an empty table is returned, not Nothing
            ' or an error.
            strSQL = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID]" & _
             ", [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber]" & _
             ", [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem]" & _
             ", [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]" & _
             " WHERE [ID] = @ID"

            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                ' The ID travels as a typed parameter, so its value never becomes part of the SQL
                ' text.
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    ' Create the new dataset object to hold the only datatable
                    Dim dtData As New clsDtPurchaseOrderEntry

                    ' Fill the data
                    sdaDataAdapter.Fill(dtData)

                    ' Return the structure
                    Return dtData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This should not be logged.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataTable: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
    End Function

    '***************************************************************
    ' Returns a datatable with the specified records
    '***************************************************************
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intID As Int32) _
        As clsDtPurchaseOrderEntry

        ' An invalid sort expression reaches the caller as the inner exception of an
        ' ApplicationException, not as a bare ArgumentException.
        Try
            ' Concatenate the SQL strings
            Dim strSQL As String

            ' Only allow column names in the sort expression
            If Not System.Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ArgumentException("Invalid sort expression.", "strOrderBy")

            ' The sort expression is appended after the WHERE on [ID]. The regex check above must
            ' run before this line builds the text.
            strSQL = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID]" & _
             ", [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber]" & _
             ", [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem]" & _
             ", [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]" & _
             " WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    ' Create the new dataset object to hold the only datatable
                    Dim dtData As New clsDtPurchaseOrderEntry

                    ' Fill the data
                    sdaDataAdapter.Fill(dtData)

                    ' Return the structure
                    Return dtData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This should not be logged.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataTable: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
    End Function
#End Region

#Region "DataSet"

    '***************************************************************
    ' Returns all records in the table
    '***************************************************************
    Friend Shared Function GetDataSet( _
        ByVal scConnection As SqlClient.SqlConnection) _
        As clsDsPurchaseOrderEntry

        ' There is no filter, so every row of the table is loaded into memory in one call.
        Try
            ' Concatenate the SQL strings
            Dim strSQL As String

            strSQL = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID]" & _
                    ", [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber]" & _
                    ", [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem]" & _
                    ", [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"

            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                ' The source table name must match the typed dataset's table so the rows land in
                ' it. A different name would make Fill create a new table instead.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    ' Create the new dataset object to hold the only datatable
                    Dim dsData As New clsDsPurchaseOrderEntry

                    ' Fill the data
                    sdaDataAdapter.Fill(dsData, "PurchaseOrderEntry")

                    ' Return the structure
                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This should not be logged.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataSet: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
    End Function

    '***************************************************************
    ' Returns all records in the table
    '***************************************************************
    Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection) _
        As clsDsPurchaseOrderEntry

        ' An invalid sort expression reaches the caller wrapped in an ApplicationException by the
        ' last Catch.
        Try
            ' Concatenate the SQL strings
            Dim strSQL As String

            ' Only allow column names in the sort expression
            If Not System.Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ArgumentException("Invalid sort expression.", "strOrderBy")

            ' Every row is returned, ordered by the checked expression. An empty or Nothing
            ' expression leaves a bare ORDER BY.
            strSQL = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID]" & _
                   ", [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber]" & _
                   ", [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem]" & _
                   ", [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]" & _
                   " ORDER BY " & strOrderBy

            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    ' Create the new dataset object to hold the only datatable
                    Dim dsData As New clsDsPurchaseOrderEntry

                    ' Fill the data
                    sdaDataAdapter.Fill(dsData, "PurchaseOrderEntry")

                    ' Return the structure
                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This should not be logged.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataSet: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
    End Function

    '***************************************************************
    ' Returns only the feilds that match the criteria
    '***************************************************************
    Friend Shared Function GetDataSet( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
        As clsDsPurchaseOrderEntry

        ' Unlike GetDataSetLike, every filter here uses equality, whether the value is a string or
        ' not.
        Try
            ' Concatenate the SQL strings
            Dim strSQL As String

            ' Where SQL
            Dim lstWhereSQL As New List(Of String)

            ' We have to build the parameters array here from
            ' the values which are submitted as strings.
            For Each prmParam As SqlClient.SqlParameter In aspParams
                ' The "@" is trimmed off to get the column name, so "@ItemID" becomes "[ItemID] =
                ' @ItemID", with conditions joined by AND.
                If prmParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
                End If
                ' Add the param to the where
                lstWhereSQL.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
            Next

            strSQL = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID]" & _
                    ", [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber]" & _
                    ", [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem]" & _
                    ", [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"

            ' Add the where statement to our sql statement
            If lstWhereSQL.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereSQL.ToArray, " AND ")

            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                ' The parameters are added as given. Their names match the placeholders built
                ' above, one per condition.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    ' Create the new dataset object to hold the only datatable
                    Dim dsData As New clsDsPurchaseOrderEntry

                    ' Fill the data
                    sdaDataAdapter.Fill(dsData, "PurchaseOrderEntry")

                    ' Return the structure
                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This should not be logged.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataSet: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
    End Function

    '***************************************************************
    ' Returns only the feilds that match the criteria
    '***************************************************************
    Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
        As clsDsPurchaseOrderEntry

        ' Equality filters joined by AND, then the checked sort. Any failure is wrapped by the
        ' last Catch.
        Try
            ' Concatenate the SQL strings
            Dim strSQL As String

            ' Where SQL
            Dim lstWhereSQL As New List(Of String)

            ' We have to build the parameters array here from
            ' the values which are submitted as strings.
            For Each prmParam As SqlClient.SqlParameter In aspParams
                ' The name minus its "@" becomes the bracketed column name, so it must be an exact
                ' column of PurchaseOrderEntry.
                If prmParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
                End If
                ' Add the param to the where
                lstWhereSQL.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
            Next

            strSQL = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID]" & _
                   ", [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber]" & _
                   ", [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem]" & _
                   ", [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"

            ' Add the where statement to our sql statement
            If lstWhereSQL.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereSQL.ToArray, " AND ")
            ' Only allow column names in the sort expression
            If Not System.Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ArgumentException("Invalid sort expression.", "strOrderBy")
            ' The sort check runs after the WHERE is built but before the command exists, so a bad
            ' expression sends nothing to the server.
            strSQL &= " ORDER BY " & strOrderBy

            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                ' A parameter object can sit in only one parameter collection at a time. Do not
                ' hand these same instances to another command.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    ' Create the new dataset object to hold the only datatable
                    Dim dsData As New clsDsPurchaseOrderEntry

                    ' Fill the data
                    sdaDataAdapter.Fill(dsData, "PurchaseOrderEntry")

                    ' Return the structure
                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This should not be logged.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataSet: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
    End Function

    '***************************************************************
    ' Returns only the feilds that match the criteria
    '***************************************************************
    Friend Shared Function GetDataSetLike( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
        As clsDsPurchaseOrderEntry

        ' No filters gives an empty array, no WHERE, and every row.
        Try
            ' Concatenate the SQL strings
            Dim strSQL As String

            ' Where SQL
            Dim lstWhereSQL As New List(Of String)

            ' We have to build the parameters array here from
            ' the values which are submitted as strings.
            For Each prmParam As SqlClient.SqlParameter In aspParams
                If prmParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
                End If
                ' Add the param to the where
                If TypeOf prmParam.Value Is String = True Then
                    ' String values use LIKE, so "%" and "_" in them are wildcards.
                    lstWhereSQL.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & prmParam.ParameterName)
                Else
                    ' A DBNull value here matches no rows under the default ANSI_NULLS setting.
                    lstWhereSQL.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
                End If
            Next

            strSQL = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID]" & _
                    ", [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber]" & _
                    ", [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem]" & _
                    ", [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"

            ' Add the where statement to our sql statement
            If lstWhereSQL.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereSQL.ToArray, " AND ")

            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                ' The parameter names must match the placeholders built above.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    ' Create the new dataset object to hold the only datatable
                    Dim dsData As New clsDsPurchaseOrderEntry

                    ' Fill the data
                    sdaDataAdapter.Fill(dsData, "PurchaseOrderEntry")

                    ' Return the structure
                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This should not be logged.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataSet: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
    End Function

    '***************************************************************
    ' Returns only the feilds that match the criteria
    '***************************************************************
    Friend Shared Function GetDataSetLikeSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
        As clsDsPurchaseOrderEntry

        ' Filters and the sort check are built before anything is sent. Every failure is wrapped
        ' by the last Catch.
        Try
            ' Concatenate the SQL strings
            Dim strSQL As String

            ' Where SQL
            Dim lstWhereSQL As New List(Of String)

            ' We have to build the parameters array here from
            ' the values which are submitted as strings.
            For Each prmParam As SqlClient.SqlParameter In aspParams
                If prmParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
                End If
                ' Add the param to the where
                If TypeOf prmParam.Value Is String = True Then
                    ' String values use LIKE, with "%" and "_" as wildcards. A string without them
                    ' behaves like equality.
                    lstWhereSQL.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & prmParam.ParameterName)
                Else
                    lstWhereSQL.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
                End If
            Next

            strSQL = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID]" & _
                    ", [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber]" & _
                    ", [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem]" & _
                    ", [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]"

            ' Add the where statement to our sql statement
            If lstWhereSQL.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereSQL.ToArray, " AND ")
            ' Only allow column names in the sort expression
            If Not System.Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ArgumentException("Invalid sort expression.", "strOrderBy")
            ' The regex above accepts only word characters, whitespace, brackets, commas and dots,
            ' and also accepts an empty expression.
            strSQL &= " ORDER BY " & strOrderBy

            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                ' A parameter object can belong to only one parameter collection at a time.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    ' Create the new dataset object to hold the only datatable
                    Dim dsData As New clsDsPurchaseOrderEntry

                    ' Fill the data
                    sdaDataAdapter.Fill(dsData, "PurchaseOrderEntry")

                    ' Return the structure
                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This should not be logged.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataSet: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
    End Function

    '***************************************************************
    ' Returns a dataset with the specified records
    '***************************************************************
    Friend Shared Function GetDataSet( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intID As Int32) _
        As clsDsPurchaseOrderEntry

        ' Returns a dataset whose table is empty when no row has this ID.
        Try
            ' Concatenate the SQL strings
            Dim strSQL As String

            strSQL = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID]" & _
                   ", [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber]" & _
                   ", [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem]" & _
                   ", [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]" & _
                   " WHERE [ID] = @ID"

            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                ' The Int32 ID is passed as a typed parameter, so the value never enters the SQL
                ' text.
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    ' Create the new dataset object to hold the only datatable
                    Dim dsData As New clsDsPurchaseOrderEntry

                    ' Fill the data
                    sdaDataAdapter.Fill(dsData, "PurchaseOrderEntry")

                    ' Return the structure
                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This should not be logged.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataSet: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
    End Function

    '***************************************************************
    ' Returns a dataset with the specified records
    '***************************************************************
    Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intID As Int32) _
        As clsDsPurchaseOrderEntry

        ' A rejected sort expression reaches the caller inside an ApplicationException.
        Try
            ' Concatenate the SQL strings
            Dim strSQL As String

            ' Only allow column names in the sort expression
            If Not System.Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ArgumentException("Invalid sort expression.", "strOrderBy")

            ' The WHERE on [ID] comes before ORDER BY, which is the order SQL requires.
            strSQL = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID]" & _
                   ", [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber]" & _
                   ", [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem]" & _
                   ", [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]" & _
                   " WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    ' Create the new dataset object to hold the only datatable
                    Dim dsData As New clsDsPurchaseOrderEntry

                    ' Fill the data
                    sdaDataAdapter.Fill(dsData, "PurchaseOrderEntry")

                    ' Return the structure
                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This should not be logged.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetDataSet: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
    End Function
#End Region

    '***************************************************************
    ' Returns a dataset with the specified record
    '***************************************************************
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Int32) As clsDsPurchaseOrderEntry
        ' Same query as GetDataSet by ID. The returned dataset's table is empty when no row has
        ' that ID.
        Try
            ' Concatenate the SQL strings
            Dim strSQL As String

            strSQL = "SELECT [ItemDescription], [LastUpdated], [QuantityReceivedToDate], [StoreID], [ID]" & _
             ", [PurchaseOrderID], [QuantityOrdered], [QuantityReceived], [ItemID], [OrderNumber]" & _
             ", [Price], [DBTimeStamp], [TaxRate], [InventoryOfflineID], [ShippingPerItem]" & _
             ", [OtherFeesPerItem], [LastQuantityReceived], [LastReceivedDate], [ValnevikQuantityReceived] FROM [PurchaseOrderEntry]" & _
             " WHERE [ID] = @ID"

            Using scmCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scmCommand.CommandTimeout = 15
                ' The Int32 ID travels as a typed parameter, not as SQL text.
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scmCommand)
                    ' Create the new dataset object to hold the only datatable
                    Dim dsData As New clsDsPurchaseOrderEntry

                    ' Fill the data
                    sdaDataAdapter.Fill(dsData, "PurchaseOrderEntry")

                    ' Return the structure
                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This should not be logged.
            Throw
        Catch ex As Exception
            ' The message names GetRecord, which tells its failures apart from those of the
            ' GetDataSet overloads.
            Throw New ApplicationException("clsDbPurchaseOrderEntry.GetRecord: Error retrieving data from table ""PurchaseOrderEntry"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#End Region

End Class
