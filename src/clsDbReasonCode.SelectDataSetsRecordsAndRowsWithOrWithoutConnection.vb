Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbReasonCode

#Region "Retrieval Methods"

    ''' <summary>Retrieves a strongly-typed dataset from table "ReasonCode".</summary>
    ''' <returns>A strongly-typed dataset of table "ReasonCode".</returns>
    Friend Shared Function GetDataSet() As clsDsReasonCode

        ' A ThreadAbortException is rethrown unchanged so an abort never reaches the general
        ' handler and is never wrapped in ApplicationException. The runtime would raise it again
        ' at the end of the catch block even without the Throw.
        Try
            'Get the data.
            Dim strSql As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"

            Using cnMyConnection As New SqlConnection(Settings.RmsConnectionString)
                cnMyConnection.Open()
                Using cmdSelect As New SqlCommand(strSql, cnMyConnection)
                    ' Fifteen seconds is half the SqlCommand default of 30. A slower query raises
                    ' SqlException, which the general handler wraps.
                    cmdSelect.CommandTimeout = 15
                    Using sdaAdapter As New SqlDataAdapter(cmdSelect)
                        GetDataSet = New clsDsReasonCode
                        ' Fill maps the result onto the dataset table with this name. A different
                        ' name would add a separate untyped table instead of filling the typed
                        ' one.
                        sdaAdapter.Fill(GetDataSet, "ReasonCode")
                    End Using
                End Using
                ' This Close duplicates End Using, which also closes the connection when Open, the
                ' command or Fill throws.
                cnMyConnection.Close()
            End Using
        Catch exSql As System.Threading.ThreadAbortException
            'Ignore this error.
            Throw 'RNI-782.
        Catch exSql As Exception
            ' The original exception is kept as InnerException. Apart from thread aborts, callers
            ' only ever receive ApplicationException from this method.
            Throw New ApplicationException("clsDbReasonCode.GetDataSet: Error retrieving data from table ""ReasonCode"": " & exSql.Message, exSql)
        End Try

    End Function

    ''' <summary>
    ''' Retrieves a sorted strongly-typed dataset from table "ReasonCode".
    ''' </summary>
    ''' <param name="strOrderBy">
    ''' Field or comma-delimited list of fields by which to sort. To specify direction in 
    ''' which table is to be sorted, append the fieldname with a blank space, followed by 
    ''' the respective keyword "ASC" or "DESC".
    ''' </param>
    ''' <returns>A strongly-typed dataset of table "ReasonCode".</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsReasonCode

        Try
            'Get the data.
            Dim strSql As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode] ORDER BY " & strOrderBy

            Using cnMyConnection As New SqlConnection(Settings.RmsConnectionString)
                cnMyConnection.Open()
                Using cmdSelect As New SqlCommand(strSql, cnMyConnection)
                    cmdSelect.CommandTimeout = 15
                    Using sdaAdapter As New SqlDataAdapter(cmdSelect)
                        GetDataSetSort = New clsDsReasonCode
                        sdaAdapter.Fill(GetDataSetSort, "ReasonCode")
                    End Using
                End Using
                cnMyConnection.Close()
            End Using
        Catch exSql As System.Threading.ThreadAbortException
            'Ignore this error.
            Throw 'RNI-782.
        Catch exSql As Exception
            Throw New ApplicationException("clsDbReasonCode.GetDataSet: Error retrieving data from table ""ReasonCode"": " & exSql.Message, exSql)
        End Try

    End Function

    ''' <summary>Retrieves a filtered strongly-typed dataset from table "ReasonCode".</summary>
    ''' <param name="aspParams">Comma-delimited list of field/value parameters to use as the filter.</param>
    ''' <returns>A strongly-typed dataset of table "ReasonCode".</returns>
    ''' <remarks>All conditions are combined with the AND keyword.</remarks>
    Friend Shared Function GetDataSet( _
     ByVal ParamArray aspParams As SqlParameter()) _
     As clsDsReasonCode

        Try
            'Construct clauses.
            Dim slstClauses As New List(Of String)
            Dim strSql As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"
            For Each spCurParam In aspParams
                ' The name is checked before Trim so every clause refers to an "@" placeholder.
                ' The exception thrown here is caught by the general handler below and wrapped
                ' again, so callers see it prefixed with the retrieval error text.
                If Not spCurParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurParam.ParameterName)
                ' The column name is taken from the parameter name, so "@Code" yields "[Code] =
                ' @Code". The name must match a ReasonCode column exactly. Trim strips every
                ' leading and trailing "@", not just the first.
                slstClauses.Add("[" & spCurParam.ParameterName.Trim("@"c) & "] = " & spCurParam.ParameterName)
            Next
            ' With no parameters there is no WHERE clause and the whole table is returned. Passing
            ' Nothing as the array fails in the For Each and surfaces as ApplicationException.
            If slstClauses.Count > 0 Then strSql &= " WHERE " & Join(slstClauses.ToArray, " AND ")

            Using cnMyConnection As New SqlConnection(Settings.RmsConnectionString)
                cnMyConnection.Open()
                Using cmdSelect As New SqlCommand(strSql, cnMyConnection)
                    cmdSelect.CommandTimeout = 15
                    ' AddRange attaches the caller's own SqlParameter objects to this command. An
                    ' object already held by another command's parameter collection raises
                    ' ArgumentException, so each call needs freshly created parameters.
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(cmdSelect)
                        GetDataSet = New clsDsReasonCode
                        sdaAdapter.Fill(GetDataSet, "ReasonCode")
                    End Using
                End Using
                cnMyConnection.Close()
            End Using
        Catch exSql As System.Threading.ThreadAbortException
            'Ignore this error.
            Throw 'RNI-782.
        Catch exSql As Exception
            Throw New ApplicationException("clsDbReasonCode.GetDataSet: Error retrieving data from table ""ReasonCode"": " & exSql.Message, exSql)
        End Try

    End Function

    ''' <summary>
    ''' Retrieves a sorted, filtered strongly-typed dataset from table "ReasonCode".
    ''' </summary>
    ''' <param name="strOrderBy">
    ''' Field or comma-delimited list of fields by which to sort. To specify direction in 
    ''' which table is to be sorted, append the fieldname with a blank space, followed by 
    ''' the respective keyword "ASC" or "DESC".
    ''' </param>
    ''' <param name="aspParams">Comma-delimited list of field/value parameters to use as the filter.</param>
    ''' <returns>A strongly-typed dataset of table "ReasonCode".</returns>
    ''' <remarks>All conditions are combined with the AND keyword.</remarks>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal ParamArray aspParams As SqlParameter()) _
     As clsDsReasonCode

        Try
            'Construct clauses.
            Dim slstClauses As New List(Of String)
            Dim strSql As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"
            For Each spCurParam In aspParams
                If Not spCurParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurParam.ParameterName)
                slstClauses.Add("[" & spCurParam.ParameterName.Trim("@"c) & "] = " & spCurParam.ParameterName)
            Next
            If slstClauses.Count > 0 Then strSql &= " WHERE " & Join(slstClauses.ToArray, " AND ")
            ' ORDER BY is appended only after the WHERE clause has been built, because SQL
            ' requires it to come last.
            strSql &= " ORDER BY " & strOrderBy

            Using cnMyConnection As New SqlConnection(Settings.RmsConnectionString)
                cnMyConnection.Open()
                Using cmdSelect As New SqlCommand(strSql, cnMyConnection)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(cmdSelect)
                        GetDataSetSort = New clsDsReasonCode
                        sdaAdapter.Fill(GetDataSetSort, "ReasonCode")
                    End Using
                End Using
                cnMyConnection.Close()
            End Using
        Catch exSql As System.Threading.ThreadAbortException
            'Ignore this error.
            Throw 'RNI-782.
        Catch exSql As Exception
            Throw New ApplicationException("clsDbReasonCode.GetDataSet: Error retrieving data from table ""ReasonCode"": " & exSql.Message, exSql)
        End Try

    End Function

    ''' <summary>Retrieves a filtered strongly-typed dataset from table "ReasonCode".</summary>
    ''' <param name="aspParams">Comma-delimited list of field/value parameters to use as the filter.</param>
    ''' <returns>A strongly-typed dataset of table "ReasonCode".</returns>
    ''' <remarks>All conditions are combined with the AND keyword.</remarks>
    Friend Shared Function GetDataSetLike( _
     ByVal ParamArray aspParams As SqlParameter()) _
     As clsDsReasonCode

        Try
            'Construct clauses.
            Dim slstClauses As New List(Of String)
            Dim strSql As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"
            For Each spCurParam In aspParams
                If Not spCurParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurParam.ParameterName)
                If TypeOf spCurParam.Value Is String Then
                    ' Only String values switch to LIKE, and the caller supplies any % or _
                    ' wildcards inside the value. For example, "Ret%" matches "Return" and
                    ' "Retail". A string with no wildcards behaves as an exact match.
                    slstClauses.Add("[" & spCurParam.ParameterName.Trim("@"c) & "] LIKE " & spCurParam.ParameterName)
                Else
                    ' All other value types compare with "=", including DBNull. Under the default
                    ' ANSI_NULLS setting a DBNull value matches no row, even rows whose column is
                    ' NULL.
                    slstClauses.Add("[" & spCurParam.ParameterName.Trim("@"c) & "] = " & spCurParam.ParameterName)
                End If
            Next
            If slstClauses.Count > 0 Then strSql &= " WHERE " & Join(slstClauses.ToArray, " AND ")

            Using cnMyConnection As New SqlConnection(Settings.RmsConnectionString)
                cnMyConnection.Open()
                Using cmdSelect As New SqlCommand(strSql, cnMyConnection)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(cmdSelect)
                        GetDataSetLike = New clsDsReasonCode
                        sdaAdapter.Fill(GetDataSetLike, "ReasonCode")
                    End Using
                End Using
                cnMyConnection.Close()
            End Using
        Catch exSql As System.Threading.ThreadAbortException
            'Ignore this error.
            Throw 'RNI-782.
        Catch exSql As Exception
            Throw New ApplicationException("clsDbReasonCode.GetDataSet: Error retrieving data from table ""ReasonCode"": " & exSql.Message, exSql)
        End Try

    End Function

    ''' <summary>
    ''' Retrieves a sorted, filtered strongly-typed dataset from table "ReasonCode".
    ''' </summary>
    ''' <param name="strOrderBy">
    ''' Field or comma-delimited list of fields by which to sort. To specify direction in 
    ''' which table is to be sorted, append the fieldname with a blank space, followed by 
    ''' the respective keyword "ASC" or "DESC".
    ''' </param>
    ''' <param name="aspParams">Comma-delimited list of field/value parameters to use as the filter.</param>
    ''' <returns>A strongly-typed dataset of table "ReasonCode".</returns>
    ''' <remarks>All conditions are combined with the AND keyword.</remarks>
    Friend Shared Function GetDataSetLikeSort( _
     ByVal strOrderBy As String, _
     ByVal ParamArray aspParams As SqlParameter()) _
     As clsDsReasonCode

        Try
            'Construct clauses.
            Dim slstClauses As New List(Of String)
            Dim strSql As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"
            For Each spCurParam In aspParams
                If Not spCurParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurParam.ParameterName)
                If TypeOf spCurParam.Value Is String Then
                    slstClauses.Add("[" & spCurParam.ParameterName.Trim("@"c) & "] LIKE " & spCurParam.ParameterName)
                Else
                    slstClauses.Add("[" & spCurParam.ParameterName.Trim("@"c) & "] = " & spCurParam.ParameterName)
                End If
            Next
            If slstClauses.Count > 0 Then strSql &= " WHERE " & Join(slstClauses.ToArray, " AND ")
            ' As in GetDataSetSort, the ORDER BY text follows the WHERE clause and is used exactly
            ' as given.
            strSql &= " ORDER BY " & strOrderBy

            Using cnMyConnection As New SqlConnection(Settings.RmsConnectionString)
                cnMyConnection.Open()
                Using cmdSelect As New SqlCommand(strSql, cnMyConnection)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(cmdSelect)
                        GetDataSetLikeSort = New clsDsReasonCode
                        sdaAdapter.Fill(GetDataSetLikeSort, "ReasonCode")
                    End Using
                End Using
                cnMyConnection.Close()
            End Using
        Catch exSql As System.Threading.ThreadAbortException
            'Ignore this error.
            Throw 'RNI-782.
        Catch exSql As Exception
            Throw New ApplicationException("clsDbReasonCode.GetDataSet: Error retrieving data from table ""ReasonCode"": " & exSql.Message, exSql)
        End Try

    End Function

    ''' <summary>
    ''' Retrieves a strongly-typed row from table "ReasonCode".
    ''' </summary>
    ''' <param name="intID">"ID" value that identifies which row to retrieve.</param>
    ''' <returns>A strongly-typed dataset of table "ReasonCode".</returns>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsReasonCode

        Try
            'Get the data.
            Dim strSql As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode] WHERE [ID] = @ID"

            Using cnMyConnection As New SqlConnection(Settings.RmsConnectionString)
                cnMyConnection.Open()
                Using cmdSelect As New SqlCommand(strSql, cnMyConnection)
                    cmdSelect.CommandTimeout = 15
                    ' AddWithValue infers SqlDbType.Int from the Integer argument, so no type is
                    ' set explicitly.
                    cmdSelect.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(cmdSelect)
                        GetDataSet = New clsDsReasonCode
                        sdaAdapter.Fill(GetDataSet, "ReasonCode")
                    End Using
                End Using
                cnMyConnection.Close()
            End Using
        Catch exSql As System.Threading.ThreadAbortException
            'Ignore this error.
            Throw 'RNI-782.
        Catch exSql As Exception
            Throw New ApplicationException("clsDbReasonCode.GetDataSet: Error retrieving data from table ""ReasonCode"": " & exSql.Message, exSql)
        End Try

    End Function

    ''' <summary>
    ''' Retrieves a sorted, strongly-typed row from table "ReasonCode".
    ''' </summary>
    ''' <param name="strOrderBy">
    ''' Field or comma-delimited list of fields by which to sort. To specify direction in 
    ''' which table is to be sorted, append the fieldname with a blank space, followed by 
    ''' the respective keyword "ASC" or "DESC".
    ''' </param>
    ''' <param name="intID">"ID" value that identifies which row to retrieve.</param>
    ''' <returns>A strongly-typed dataset of table "ReasonCode".</returns>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal intID As Integer) _
     As clsDsReasonCode

        Try
            'Get the data.
            Dim strSql As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode] WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using cnMyConnection As New SqlConnection(Settings.RmsConnectionString)
                cnMyConnection.Open()
                Using cmdSelect As New SqlCommand(strSql, cnMyConnection)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(cmdSelect)
                        GetDataSetSort = New clsDsReasonCode
                        sdaAdapter.Fill(GetDataSetSort, "ReasonCode")
                    End Using
                End Using
                cnMyConnection.Close()
            End Using
        Catch exSql As System.Threading.ThreadAbortException
            'Ignore this error.
            Throw 'RNI-782.
        Catch exSql As Exception
            Throw New ApplicationException("clsDbReasonCode.GetDataSet: Error retrieving data from table ""ReasonCode"": " & exSql.Message, exSql)
        End Try

    End Function

    ''' <summary>
    ''' Retrieves a strongly-typed row from table "ReasonCode".
    ''' </summary>
    ''' <param name="intID">"ID" value that identifies which row to retrieve.</param>
    ''' <returns>A strongly-typed dataset of table "ReasonCode".</returns>
    ''' <remarks>This method may retrieve at most one row.</remarks>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsReasonCode

        Try
            'Get the data.
            Dim strSql As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode] WHERE [ID] = @ID"

            Using cnMyConnection As New SqlConnection(Settings.RmsConnectionString)
                cnMyConnection.Open()
                Using cmdSelect As New SqlCommand(strSql, cnMyConnection)
                    cmdSelect.CommandTimeout = 15
                    ' This is the same query as GetDataSet(intID). The number of rows returned is
                    ' whatever matches [ID]; the count is not checked here.
                    cmdSelect.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(cmdSelect)
                        GetRecord = New clsDsReasonCode
                        sdaAdapter.Fill(GetRecord, "ReasonCode")
                    End Using
                End Using
                cnMyConnection.Close()
            End Using
        Catch exSql As System.Threading.ThreadAbortException
            'Ignore this error.
            Throw 'RNI-782.
        Catch exSql As Exception
            Throw New ApplicationException("clsDbReasonCode.GetRecord: Error retrieving data from table ""ReasonCode"": " & exSql.Message, exSql)
        End Try

    End Function

    ''' <summary>Retrieves a strongly-typed row from table "ReasonCode".</summary>
    ''' <param name="aspParams">Comma-delimited list of field/value parameters to use as the filter.</param>
    ''' <returns>A strongly-typed dataset of table "ReasonCode".</returns>
    ''' <remarks>This method may retrieve at most one row.</remarks>
    Friend Shared Function GetRecord( _
     ByVal ParamArray aspParams As SqlParameter()) _
     As clsDsReasonCode

        Try
            'Construct clauses.
            Dim slstClauses As New List(Of String)
            Dim strSql As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"
            For Each spCurParam In aspParams
                If Not spCurParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurParam.ParameterName)
                ' The number of rows returned is whatever the filter matches. Only a filter on a
                ' column with unique values keeps the result to one row.
                slstClauses.Add("[" & spCurParam.ParameterName.Trim("@"c) & "] = " & spCurParam.ParameterName)
            Next
            If slstClauses.Count > 0 Then strSql &= " WHERE " & Join(slstClauses.ToArray, " AND ")

            Using cnMyConnection As New SqlConnection(Settings.RmsConnectionString)
                cnMyConnection.Open()
                Using cmdSelect As New SqlCommand(strSql, cnMyConnection)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(cmdSelect)
                        GetRecord = New clsDsReasonCode
                        sdaAdapter.Fill(GetRecord, "ReasonCode")
                    End Using
                End Using
                cnMyConnection.Close()
            End Using
        Catch exSql As System.Threading.ThreadAbortException
            'Ignore this error.
            Throw 'RNI-782.
        Catch exSql As Exception
            Throw New ApplicationException("clsDbReasonCode.GetRecord: Error retrieving data from table ""ReasonCode"": " & exSql.Message, exSql)
        End Try

    End Function

    ''' <summary>Retrieves a strongly-typed row from table "ReasonCode".</summary>
    ''' <param name="aspParams">Comma-delimited list of field/value parameters to use as the filter.</param>
    ''' <returns>A strongly-typed dataset of table "ReasonCode".</returns>
    ''' <remarks>This method may retrieve at most one row.</remarks>
    Friend Shared Function GetRecordLike( _
     ByVal ParamArray aspParams As SqlParameter()) _
     As clsDsReasonCode

        Try
            'Construct clauses.
            Dim slstClauses As New List(Of String)
            Dim strSql As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"
            For Each spCurParam In aspParams
                If Not spCurParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurParam.ParameterName)
                If TypeOf spCurParam.Value Is String Then
                    ' Strings use LIKE as in GetDataSetLike, so a pattern containing wildcards can
                    ' match several rows.
                    slstClauses.Add("[" & spCurParam.ParameterName.Trim("@"c) & "] LIKE " & spCurParam.ParameterName)
                Else
                    slstClauses.Add("[" & spCurParam.ParameterName.Trim("@"c) & "] = " & spCurParam.ParameterName)
                End If
            Next
            If slstClauses.Count > 0 Then strSql &= " WHERE " & Join(slstClauses.ToArray, " AND ")

            Using cnMyConnection As New SqlConnection(Settings.RmsConnectionString)
                cnMyConnection.Open()
                Using cmdSelect As New SqlCommand(strSql, cnMyConnection)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(cmdSelect)
                        GetRecordLike = New clsDsReasonCode
                        sdaAdapter.Fill(GetRecordLike, "ReasonCode")
                    End Using
                End Using
                cnMyConnection.Close()
            End Using
        Catch exSql As System.Threading.ThreadAbortException
            'Ignore this error.
            Throw 'RNI-782.
        Catch exSql As Exception
            Throw New ApplicationException("clsDbReasonCode.GetRecord: Error retrieving data from table ""ReasonCode"": " & exSql.Message, exSql)
        End Try

    End Function

#End Region

#Region "Data Row Retrieval"

    ''' <summary>
    ''' Retrieves a typed data row from table "ReasonCode". This method shall only retrieve 
    ''' a single row, the first from the result set.
    ''' </summary>
    ''' <param name="scConnection">Active SQL connection.</param>
    ''' <returns>A typed data row.</returns>
    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlConnection) _
     As clsDbReasonCode.clsDrReasonCode

        'Initialise variables.
        Dim drRow As clsDrReasonCode = Nothing
        ' The connection belongs to the caller and is neither closed nor disposed here. If it is
        ' passed in closed, Fill opens it and closes it again afterwards.
        Try

            'Construct SQL.
            Dim strSql As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"

            'Execute query.
            Using cmdSelect As New SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(cmdSelect)
                    ' The whole table is read and only the first row is kept. With no ORDER BY,
                    ' which row comes first is not defined. An empty table leaves drRow as
                    ' Nothing, and Nothing is returned.
                    Using dtData As New clsDtReasonCode
                        'Fill the data table.
                        sdaAdapter.Fill(dtData)

                        'Extract the data row.
                        If dtData.Rows.Count > 0 Then drRow = CType(dtData.Rows(0), clsDrReasonCode)

                    End Using
                End Using
            End Using

        Catch exSql As System.Threading.ThreadAbortException
            'Ignore this error.
            Throw 'RNI-782.
        Catch exSql As Exception
            ' Thread aborts pass through unchanged. Every other failure, including a SqlException
            ' from the caller's connection, is wrapped with this method's name.
            Throw New ApplicationException("clsDbReasonCode.GetDataRow: Error retrieving data from table ""ReasonCode"": " & exSql.Message, exSql)
        End Try

        'Return data.
        Return drRow
    End Function

#End Region


End Class
