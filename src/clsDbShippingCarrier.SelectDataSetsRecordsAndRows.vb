Partial Friend NotInheritable Class clsDbShippingCarrier

#Region " Data Access Methods "

    'Retrieves all records without any filter criteria and returns typed dataset
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDsShippingCarrier

        ' Every row of ShippingCarrier is read, sorted by strOrderBy, which goes after ORDER BY
        ' exactly as given and must be a valid SQL Server sort list such as "[Name], [ID]". Fill
        ' opens a closed connection and closes it again afterwards, while an open connection is
        ' left open.
        Try

            ' Define SQL statement.
            Dim strSql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier] ORDER BY " & strOrderBy

            ' Create new command object.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                ' Set the command timeout.
                scCommand.CommandTimeout = 15

                ' Create new data adapter.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Create new typed dataset.
                    Dim dsShippingCarrier As New clsDsShippingCarrier

                    ' Fill dataset with selected records.
                    sdaDataAdapter.Fill(dsShippingCarrier, "ShippingCarrier")

                    ' Return filled dataset.
                    Return dsShippingCarrier

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException
            ' This catch must stay ahead of the general one, because ThreadAbortException derives
            ' from Exception and would otherwise be wrapped.
            Throw
        Catch ex As Exception
            ' Other failures are wrapped with the table name, and the original exception stays
            ' available through InnerException.
            Throw New ApplicationException("clsDbShippingCarrier.GetDataSet: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
        End Try

    End Function

    ' Retrieves all records and return typed dataset
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsShippingCarrier

        ' Each parameter name without its '@' is used as the column name, so "@Code" becomes
        ' "[Code] = @Code". Parameters must therefore be named after ShippingCarrier columns. With
        ' no parameters there is no WHERE clause and every row is returned.
        Try

            ' Create a generic list of SQL strings for parameters.
            Dim lstParams As New Generic.List(Of String)

            ' Define SQL statement with filter parameters.
            Dim strSql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]"

            ' Loop though each paramter and add to the list.
            For Each spParam As SqlClient.SqlParameter In aspParams

                ' Ensure the parameter name begins with @ symbol.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This throw is inside the Try, so the caller receives it wrapped by the
                    ' general Catch below, with the method prefix in front of this message.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Add SQL code to array of parameter strings.
                lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            ' If parameters specified then add filter.
            If lstParams.Count > 0 Then
                ' Conditions are joined with AND, so a row must match all of them, e.g. "@Name"
                ' and "@HQID" give " WHERE [Name] = @Name AND [HQID] = @HQID".
                strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If

            ' Create new command object.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                ' Set the command timeout.
                scCommand.CommandTimeout = 15

                ' Add parameters to command object.
                scCommand.Parameters.AddRange(aspParams)

                ' Create new data adapter.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Create new typed dataset.
                    Dim dsShippingCarrier As New clsDsShippingCarrier

                    ' Fill dataset with selected records.
                    sdaDataAdapter.Fill(dsShippingCarrier, "ShippingCarrier")

                    ' Return filled dataset.
                    Return dsShippingCarrier

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Rethrown unwrapped for the same reason as in GetDataSetSort.
            Throw
        Catch ex As Exception
            ' Parameter name errors raised above also arrive here and are wrapped.
            Throw New ApplicationException("clsDbShippingCarrier.GetDataSet: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
        End Try

    End Function

    ' Retrieves all records and return typed dataset
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsShippingCarrier

        ' This uses the same equality filter as GetDataSet, with strOrderBy appended after the
        ' WHERE clause.
        Try

            ' Create a generic list of SQL strings for parameters.
            Dim lstParams As New Generic.List(Of String)

            ' Define SQL statement with filter parameters.
            Dim strSql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]"

            ' Loop though each paramter and add to the list.
            For Each spParam As SqlClient.SqlParameter In aspParams

                ' Ensure the parameter name begins with @ symbol.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This is wrapped by the general Catch below, as in GetDataSet.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Add SQL code to array of parameter strings.
                lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            ' If parameters specified then add filter.
            If lstParams.Count > 0 Then
                ' The WHERE clause must be added before ORDER BY, because SQL Server requires
                ' ORDER BY to come last.
                strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If

            ' Execute SELECT SQL sorted as requested.
            strSql &= " ORDER BY " & strOrderBy

            ' Create new command object.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                ' Set the command timeout.
                scCommand.CommandTimeout = 15

                ' Add parameters to command object.
                scCommand.Parameters.AddRange(aspParams)

                ' Create new data adapter.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Create new typed dataset.
                    Dim dsShippingCarrier As New clsDsShippingCarrier

                    ' Fill dataset with selected records.
                    sdaDataAdapter.Fill(dsShippingCarrier, "ShippingCarrier")

                    ' Return filled dataset.
                    Return dsShippingCarrier

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException
            ' This must stay ahead of the general Catch.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingCarrier.GetDataSet: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
        End Try

    End Function

    ' Retrieves all records and return typed dataset. Uses a LIKE clause when specifying a string value.
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsShippingCarrier

        ' Parameters whose value is a String are matched with LIKE, so any wildcards must be in
        ' the value itself. "%Post%" matches any text containing "Post", while a value without '%'
        ' must match the whole text, and '_' in it still matches any single character. Values of
        ' other types, including Nothing and DBNull, use "=".
        Try

            ' Create a generic list of SQL strings for parameters.
            Dim lstParams As New Generic.List(Of String)

            ' Define SQL statement with filter parameters.
            Dim strSql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]"

            ' Loop though each paramter and add to the list.
            For Each spParam As SqlClient.SqlParameter In aspParams

                ' Ensure the parameter name begins with @ symbol.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This is wrapped by the general Catch below.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Is this a string value?
                If TypeOf spParam.Value Is String Then

                    ' Yes, use a LIKE clause.
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)

                Else

                    ' No, use "=" sign.
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

                End If

            Next

            ' If parameters specified then add filter.
            If lstParams.Count > 0 Then
                ' Mixed filters combine, e.g. a String "@Name" and an Integer "@HQID" give " WHERE
                ' [Name] LIKE @Name AND [HQID] = @HQID".
                strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If

            ' Create new command object.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                ' Set the command timeout.
                scCommand.CommandTimeout = 15

                ' Add parameters to command object.
                scCommand.Parameters.AddRange(aspParams)

                ' Create new data adapter.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Create new typed dataset.
                    Dim dsShippingCarrier As New clsDsShippingCarrier

                    ' Fill dataset with selected records.
                    sdaDataAdapter.Fill(dsShippingCarrier, "ShippingCarrier")

                    ' Return filled dataset.
                    Return dsShippingCarrier

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException
            ' This must stay ahead of the general Catch.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingCarrier.GetDataSet: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
        End Try

    End Function

    ' Retrieves all records and return typed dataset. Uses a LIKE clause when specifying a string value.
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsShippingCarrier

        ' This is the LIKE filter of GetDataSetLike, with the result sorted by strOrderBy.
        Try

            ' Create a generic list of SQL strings for parameters.
            Dim lstParams As New Generic.List(Of String)

            ' Define SQL statement with filter parameters.
            Dim strSql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]"

            ' Loop though each paramter and add to the list.
            For Each spParam As SqlClient.SqlParameter In aspParams

                ' Ensure the parameter name begins with @ symbol.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Is this a string value?
                If TypeOf spParam.Value Is String Then

                    ' Yes, use a LIKE clause.
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)

                Else

                    ' No, use "=" sign.
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

                End If

            Next

            ' If parameters specified then add filter.
            If lstParams.Count > 0 Then
                ' The WHERE clause must come before the ORDER BY appended next.
                strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If

            ' Execute SELECT SQL sorted as requested.
            strSql &= " ORDER BY " & strOrderBy

            ' Create new command object.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                ' Set the command timeout.
                scCommand.CommandTimeout = 15

                ' Add parameters to command object.
                scCommand.Parameters.AddRange(aspParams)

                ' Create new data adapter.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Create new typed dataset.
                    Dim dsShippingCarrier As New clsDsShippingCarrier

                    ' Fill dataset with selected records.
                    sdaDataAdapter.Fill(dsShippingCarrier, "ShippingCarrier")

                    ' Return filled dataset.
                    Return dsShippingCarrier

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException
            ' This must stay ahead of the general Catch.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingCarrier.GetDataSet: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
        End Try

    End Function

    ' Retrieves record by ID and returns typed dataset
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsShippingCarrier

        ' Returns a dataset whose ShippingCarrier table holds the rows with this ID, or no rows
        ' when none exists, so callers must check the row count. AddWithValue takes the parameter
        ' type from the Integer argument.
        Try

            ' Define SQL statement with filter parameters.
            Dim strSql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier] WHERE [ID] = @ID"

            ' Create new command object.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                ' Set the command timeout.
                scCommand.CommandTimeout = 15

                ' Set parameters on command object to filter selected records.
                scCommand.Parameters.AddWithValue("@ID", intID)

                ' Create new data adapter.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Create new typed dataset.
                    Dim dsShippingCarrier As New clsDsShippingCarrier

                    ' Fill dataset with selected records.
                    sdaDataAdapter.Fill(dsShippingCarrier, "ShippingCarrier")

                    ' Return filled dataset.
                    Return dsShippingCarrier

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException
            ' This must stay ahead of the general Catch.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingCarrier.GetDataSet: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
        End Try

    End Function

    ' Retrieves record by ID and returns typed dataset. Supplied SQL Server sort order.
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsShippingCarrier

        ' This is the same ID filter as GetDataSet(scConnection, intID), with a caller-supplied
        ' sort list appended after the WHERE clause.
        Try

            ' Define SQL statement with filter parameters.
            Dim strSql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier] WHERE [ID] = @ID ORDER BY " & strOrderBy

            ' Create new command object.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                ' Set the command timeout.
                scCommand.CommandTimeout = 15

                ' Set parameters on command object to filter selected records.
                scCommand.Parameters.AddWithValue("@ID", intID)

                ' Create new data adapter.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Create new typed dataset.
                    Dim dsShippingCarrier As New clsDsShippingCarrier

                    ' Fill dataset with selected records.
                    sdaDataAdapter.Fill(dsShippingCarrier, "ShippingCarrier")

                    ' Return filled dataset.
                    Return dsShippingCarrier

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException
            ' This must stay ahead of the general Catch.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingCarrier.GetDataSet: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
        End Try

    End Function

    ' Retrieves record by ID and returns typed dataset
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsShippingCarrier

        ' This runs the same query as GetDataSet(scConnection, intID), and failures carry the
        ' GetRecord prefix.
        Try

            ' Define SQL statement with filter parameters.
            Dim strSql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier] WHERE [ID] = @ID"

            ' Create new command object.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                ' Set the command timeout.
                scCommand.CommandTimeout = 15

                ' Set parameters on command object to filter selected records.
                scCommand.Parameters.AddWithValue("@ID", intID)

                ' Create new data adapter.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Create new typed dataset.
                    Dim dsShippingCarrier As New clsDsShippingCarrier

                    ' Fill dataset with selected records.
                    sdaDataAdapter.Fill(dsShippingCarrier, "ShippingCarrier")

                    ' Return filled dataset.
                    Return dsShippingCarrier

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException
            ' This must stay ahead of the general Catch.
            Throw
        Catch ex As Exception
            ' The message names GetRecord so failures can be told apart from GetDataSet ones.
            Throw New ApplicationException("clsDbShippingCarrier.GetRecord: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
        End Try

    End Function

    ' Retrieves all records with specified paramters and returns typed dataset
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsShippingCarrier

        ' This uses the same equality filter as GetDataSet and returns every matching row, not
        ' just one.
        Try

            ' Create a generic list of SQL strings for parameters.
            Dim lstParams As New Generic.List(Of String)

            ' Define SQL statement with filter parameters.
            Dim strSql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]"

            ' Loop though each paramter and add to the list.
            For Each spParam As SqlClient.SqlParameter In aspParams

                ' Ensure the parameter name begins with @ symbol.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This is wrapped by the general Catch below with the GetRecord prefix.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Add SQL code to array of parameter strings.
                lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            ' If parameters specified then add filter.
            If lstParams.Count > 0 Then
                ' Conditions are joined with AND, so a row must match every parameter.
                strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If

            ' Create new command object.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                ' Set the command timeout.
                scCommand.CommandTimeout = 15

                ' Add parameters to command object.
                scCommand.Parameters.AddRange(aspParams)

                ' Create new data adapter.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Create new typed dataset.
                    Dim dsShippingCarrier As New clsDsShippingCarrier

                    ' Fill dataset with selected records.
                    sdaDataAdapter.Fill(dsShippingCarrier, "ShippingCarrier")

                    ' Return filled dataset.
                    Return dsShippingCarrier

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException
            ' This must stay ahead of the general Catch.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingCarrier.GetRecord: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
        End Try

    End Function

    ' Retrieves all records with specified paramters and returns typed dataset. Uses a LIKE clause when specifying a string value.
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsShippingCarrier

        ' This uses the LIKE filter of GetDataSetLike and returns every matching row.
        Try

            ' Create a generic list of SQL strings for parameters.
            Dim lstParams As New Generic.List(Of String)

            ' Define SQL statement with filter parameters.
            Dim strSql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]"

            ' Loop though each paramter and add to the list.
            For Each spParam As SqlClient.SqlParameter In aspParams

                ' Ensure the parameter name begins with @ symbol.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This is wrapped by the general Catch below.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Is this a string value?
                If TypeOf spParam.Value Is String Then

                    ' Yes, use a LIKE clause.
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)

                Else

                    ' No, use "=" sign.
                    lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

                End If

            Next

            ' If parameters specified then add filter.
            If lstParams.Count > 0 Then
                ' Conditions are joined with AND, so String values use LIKE and all others use
                ' "=".
                strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If

            ' Create new command object.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                ' Set the command timeout.
                scCommand.CommandTimeout = 15

                ' Add parameters to command object.
                scCommand.Parameters.AddRange(aspParams)

                ' Create new data adapter.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Create new typed dataset.
                    Dim dsShippingCarrier As New clsDsShippingCarrier

                    ' Fill dataset with selected records.
                    sdaDataAdapter.Fill(dsShippingCarrier, "ShippingCarrier")

                    ' Return filled dataset.
                    Return dsShippingCarrier

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException
            ' This must stay ahead of the general Catch.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingCarrier.GetRecord: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
        End Try

    End Function

    ' Retrieves all records and returns the first one as a data row.
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDrShippingCarrier

        ' Initialise return value.
        Dim drData As clsDrShippingCarrier = Nothing

        ' The command is given stTransaction because SqlClient rejects a command on a connection
        ' with a pending local transaction unless the command carries that transaction, so the
        ' connection is expected to be open. Returns Nothing when the table is empty. There is no
        ' ORDER BY, so when several rows exist, which one comes first is not fixed.
        Try

            ' Define SQL statement.
            Dim strSql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]"

            ' Create new command object with reference to transaction.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                ' Set the timeout.
                scCommand.CommandTimeout = 15

                ' Create new data adapter.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Create new typed data table.
                    Using dtData As New clsDtShippingCarrier

                        ' Fill data table with selected record.
                        sdaDataAdapter.Fill(dtData)

                        ' Proceed if we got a row back.
                        If dtData.Rows.Count > 0 Then

                            ' Get reference to first record.
                            drData = DirectCast(dtData.Rows(0), clsDrShippingCarrier)

                        End If

                    End Using

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException
            ' This must stay ahead of the general Catch.
            Throw
        Catch ex As Exception
            ' An error here means no row is returned and drData is not used.
            Throw New ApplicationException("clsDbShippingCarrier.GetDataRow: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
        End Try

        ' Return data row.
        Return drData

    End Function

    ' Retrieves all records with specified paramters and returns the first one as a data row.
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrShippingCarrier

        ' Initialise return value.
        Dim drData As clsDrShippingCarrier = Nothing

        ' This uses the same equality filter as GetDataSet, run inside stTransaction. Returns
        ' Nothing when no row matches, and with several matches and no ORDER BY, which one is
        ' first is not fixed.
        Try

            ' Create a generic list of SQL strings for parameters.
            Dim lstParams As New Generic.List(Of String)

            ' Define SQL statement with filter parameters.
            Dim strSql As String = "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingCarrier]"

            ' Loop though each paramter and add to the list.
            For Each spParam As SqlClient.SqlParameter In aspParams

                ' Ensure the parameter name begins with @ symbol.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This is wrapped by the general Catch below with the GetDataRow prefix.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Add SQL code to array of parameter strings.
                lstParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            ' If parameters specified then add filter.
            If lstParams.Count > 0 Then
                ' Conditions are joined with AND, so a row must match every parameter.
                strSql &= " WHERE " & Join(lstParams.ToArray, " AND ")
            End If

            ' Create new command object with reference to transaction.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                ' Set the timeout.
                scCommand.CommandTimeout = 15

                ' Add parameters to command object.
                scCommand.Parameters.AddRange(aspParams)

                ' Create new data adapter.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Create new typed data table.
                    Using dtData As New clsDtShippingCarrier

                        ' Fill data table with selected record.
                        sdaDataAdapter.Fill(dtData)

                        ' Proceed if we got a row back.
                        If dtData.Rows.Count > 0 Then

                            ' Get reference to first record.
                            drData = DirectCast(dtData.Rows(0), clsDrShippingCarrier)

                        End If

                    End Using

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException
            ' This must stay ahead of the general Catch.
            Throw
        Catch ex As Exception
            ' Parameter name errors raised above also arrive here and are wrapped.
            Throw New ApplicationException("clsDbShippingCarrier.GetDataRow: Error retrieving data from table ""ShippingCarrier"": " & ex.Message, ex)
        End Try

        ' Return data row.
        Return drData

    End Function

#End Region

End Class
