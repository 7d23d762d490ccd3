' Reads rows of the ScheduleSegment table through a caller-supplied SqlConnection and
' SqlTransaction and returns them as a typed row, a typed DataTable or a typed DataSet. Each
' method builds a SELECT of the same eight columns and may add a WHERE clause, taken from a
' primary key or from the names of caller-supplied parameters, and a caller-written ORDER BY. It
' then runs the query with a 15-second timeout through SqlDataAdapter.Fill. The methods are Shared
' and share no state, so any call order works as long as the connection and transaction stay
' usable during the call. Failures other than thread aborts come back wrapped in an
' ApplicationException.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbScheduleSegment

#Region "Select functions"
	''' <summary>
	''' Returns a single row from the database in a DataRow object
	''' </summary>
    ''' <param name="intID">Primary Key: ID</param>
	''' <returns>clsDrScheduleSegment if successful, Nothing if no matching row was found.</returns>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrScheduleSegment
        Dim strSQL As String
		' Stays Nothing unless Fill returns at least one row, so a missing ID gives Nothing
		' instead of an exception.
		Dim drScheduleSegment As clsDrScheduleSegment = Nothing

        Try
            ' The ID goes to the server as the @ID parameter and is not spliced into the text, so
            ' the query text is the same for every ID.
            strSQL = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], " & _
             "[EndTime], [DBTimeStamp] FROM [ScheduleSegment] WHERE [ID] = @ID"

            ' Passing stTransaction enlists the command in the caller's transaction, which
            ' SqlClient requires while the connection has a pending local transaction; Nothing is
            ' accepted when no transaction is active.
            Using scmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Timeout is in seconds; a longer-running query raises a SqlException, which the
                ' Catch below wraps like any other error.
                scmSelect.CommandTimeout = 15

                ' AddWithValue infers an int parameter from the Integer, so intID = 42 runs the
                ' query with @ID = 42.
                scmSelect.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlDataAdapter(scmSelect)
                    Using dtScheduleSegment As New clsDtScheduleSegment
                        ' Fill executes the command and loads the result; if the connection is
                        ' closed it opens it and closes it again afterwards.
                        sdaAdapter.Fill(dtScheduleSegment)

                        If dtScheduleSegment.Rows.Count > 0 Then
                            ' Only the first row is taken; with ID as the primary key at most one
                            ' row can match. The cast succeeds only if the typed table produces
                            ' clsDrScheduleSegment rows.
                            drScheduleSegment = CType(dtScheduleSegment.Rows(0), clsDrScheduleSegment)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown as they are, so they are never turned into the
            ' data-access exception below.
            Throw
        Catch ex As Exception
            ' Every other failure, including SQL errors and timeouts, becomes an
            ' ApplicationException whose message names the method and table and whose
            ' InnerException keeps the original error.
            Throw New System.ApplicationException("clsDbScheduleSegment.GetDataRow: Error retrieving data from " & _
             "table ""ScheduleSegment"": " & ex.Message, ex)
        End Try

		Return drScheduleSegment
	End Function

	''' <summary>
	''' Returns the entire database table in a DataTable object
	''' </summary>
	''' <returns>clsDtScheduleSegment</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtScheduleSegment
        Dim strSQL As String
		Dim dtScheduleSegment As clsDtScheduleSegment

        Try
            ' No WHERE clause, so every row of the table is loaded, in whatever order the server
            ' returns them.
            strSQL = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], " & _
             "[EndTime], [DBTimeStamp] FROM [ScheduleSegment]"

            Using scmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                scmSelect.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scmSelect)
                    ' A new typed table is created for each call, so the caller owns the result
                    ' and no rows carry over from an earlier call.
                    dtScheduleSegment = New clsDtScheduleSegment

                    sdaAdapter.Fill(dtScheduleSegment)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from " & _
             "table ""ScheduleSegment"": " & ex.Message, ex)
        End Try

		Return dtScheduleSegment
	End Function

	''' <summary>
	''' Returns the entire database table in a DataTable object, with an ORDER BY.
	''' </summary>
	''' <param name="strOrderBy">ORDER BY information (not including ORDER BY syntax)</param>
	''' <returns>DataTable</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtScheduleSegment
        Dim strSQL As String
		Dim dtScheduleSegment As clsDtScheduleSegment

        Try
            ' strOrderBy is appended as raw SQL text, so it must be a valid ORDER BY list over
            ' these columns, for example "[ScheduleID], [StartDay] DESC". An empty string leaves a
            ' bare ORDER BY that the server rejects, and that failure arrives wrapped by the Catch
            ' below.
            strSQL = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], " & _
             "[EndTime], [DBTimeStamp] FROM [ScheduleSegment] ORDER BY " & strOrderBy

            Using scmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                scmSelect.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scmSelect)
                    ' Created inside the adapter block; if Fill throws, the exception is wrapped
                    ' and no table is returned.
                    dtScheduleSegment = New clsDtScheduleSegment

                    sdaAdapter.Fill(dtScheduleSegment)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from " & _
             "table ""ScheduleSegment"": " & ex.Message, ex)
        End Try

		Return dtScheduleSegment
	End Function

	''' <summary>
	''' Returns the rows in the database table that match the specified parameters in a DataTable object.
	''' </summary>
	''' <returns>DataTable object</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDtScheduleSegment
		' Holds one condition per parameter; they are later joined with AND.
		Dim lstCriteria As New List(Of String)
        Dim strSQL As String
		Dim dtScheduleSegment As clsDtScheduleSegment

        Try
            strSQL = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], " & _
             "[EndTime], [DBTimeStamp] FROM [ScheduleSegment]"

            ' Each parameter name doubles as a column name. "@ScheduleID" gives the condition
            ' "[ScheduleID] = @ScheduleID", so every name must match a real column of
            ' ScheduleSegment.
            For Each spParam As SqlParameter In aspParams
                ' A name without a leading '@' throws here. Because this is inside the Try, the
                ' exception is caught below and wrapped in a second ApplicationException.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If

                ' Trim removes every leading and trailing '@' to form the bracketed column name,
                ' while the untouched name remains the placeholder.
                lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam
            ' With an empty ParamArray no WHERE is added and all rows come back, the same as the
            ' parameterless overload. For @HQID and @ScheduleID the text ends with " WHERE [HQID]
            ' = @HQID AND [ScheduleID] = @ScheduleID".
            If lstCriteria.Count > 0 Then
                strSQL &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            Using scmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                scmSelect.CommandTimeout = 15

                ' The caller's own SqlParameter objects are attached to supply the values for the
                ' placeholders built above.
                scmSelect.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmSelect)
                    dtScheduleSegment = New clsDtScheduleSegment

                    sdaAdapter.Fill(dtScheduleSegment)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from " & _
             "table ""ScheduleSegment"": " & ex.Message, ex)
        End Try

		Return dtScheduleSegment
	End Function

	''' <summary>
	''' Returns the rows in the database table that match the specified parameters in a DataTable object, with an ORDER BY.
	''' </summary>
	''' <param name="strOrderBy">ORDER BY information (not including ORDER BY syntax)</param>
	''' <returns>DataTable object</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDtScheduleSegment
		Dim lstCriteria As New List(Of String)
        Dim strSQL As String
		Dim dtScheduleSegment As clsDtScheduleSegment

        Try
            ' Builds the same WHERE clause as the parameter-list GetDataTable and then adds the
            ' caller's ordering.
            strSQL = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], " & _
             "[EndTime], [DBTimeStamp] FROM [ScheduleSegment]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If

                ' Maps the name to a column the same way, so "@HQID" becomes "[HQID] = @HQID".
                lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam
            If lstCriteria.Count > 0 Then
                strSQL &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            ' ORDER BY must come after the WHERE clause, so it is appended only once all
            ' conditions are in place. An empty strOrderBy makes the statement invalid even when
            ' no parameters are given.
            strSQL &= " ORDER BY " & strOrderBy

            Using scmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                scmSelect.CommandTimeout = 15

                ' Values are bound after the text is final; the names in the text and in the
                ' collection must be the same for the server to resolve them.
                scmSelect.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmSelect)
                    dtScheduleSegment = New clsDtScheduleSegment

                    sdaAdapter.Fill(dtScheduleSegment)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from " & _
             "table ""ScheduleSegment"": " & ex.Message, ex)
        End Try

		Return dtScheduleSegment
	End Function

	''' <summary>
	''' Returns the rows in the database table that meet the specified criteria.
	''' </summary>
	''' <returns>DataTable object</returns>
	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDtScheduleSegment
		' Same structure as the parameter-list GetDataTable, except that string values are matched
		' with LIKE.
		Dim lstCriteria As New List(Of String)
        Dim strSQL As String
		Dim dtScheduleSegment As clsDtScheduleSegment

        Try
            strSQL = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], " & _
             "[EndTime], [DBTimeStamp] FROM [ScheduleSegment]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If

                ' String values use LIKE, so the caller puts wildcards in the value: "A%" matches
                ' every value starting with A, and a string without wildcards compares much like
                ' '='.
                If TypeOf spParam.Value Is String Then
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                     spParam.ParameterName)
                Else
                    ' Non-string values, including Nothing, use '='. A DBNull value gives "=
                    ' @name", which matches no rows under the default ANSI_NULLS setting.
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam
            If lstCriteria.Count > 0 Then
                ' Conditions of both kinds are mixed freely. A string @StartTime and an Integer
                ' @ScheduleID give "[StartTime] LIKE @StartTime AND [ScheduleID] = @ScheduleID".
                strSQL &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            Using scmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                scmSelect.CommandTimeout = 15

                scmSelect.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmSelect)
                    dtScheduleSegment = New clsDtScheduleSegment

                    sdaAdapter.Fill(dtScheduleSegment)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from " & _
             "table ""ScheduleSegment"": " & ex.Message, ex)
        End Try

		Return dtScheduleSegment
	End Function

	''' <summary>
	''' Returns the rows in the database table that meet the specified criteria.
	''' </summary>
	''' <param name="strOrderBy">ORDER BY information (not including ORDER BY syntax)</param>
	''' <returns>DataTable object</returns>
	Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDtScheduleSegment
		' Combines the LIKE/equality choice of GetDataTableLike with a caller-written ORDER BY.
		Dim lstCriteria As New List(Of String)
        Dim strSQL As String
		Dim dtScheduleSegment As clsDtScheduleSegment

        Try
            strSQL = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], " & _
             "[EndTime], [DBTimeStamp] FROM [ScheduleSegment]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If

                ' The choice between LIKE and '=' depends only on the runtime type of Value and
                ' not on the column's type.
                If TypeOf spParam.Value Is String Then
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                     spParam.ParameterName)
                Else
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam
            If lstCriteria.Count > 0 Then
                strSQL &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            ' Appended after the WHERE clause; strOrderBy is raw SQL text and must not be empty.
            strSQL &= " ORDER BY " & strOrderBy

            Using scmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                scmSelect.CommandTimeout = 15

                scmSelect.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmSelect)
                    dtScheduleSegment = New clsDtScheduleSegment

                    sdaAdapter.Fill(dtScheduleSegment)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from " & _
             "table ""ScheduleSegment"": " & ex.Message, ex)
        End Try

		Return dtScheduleSegment
	End Function

#Region "Primary key index"
	''' <summary>
	''' Returns a single row from the database in a DataTable object.
	''' </summary>
	''' <param name="intID">Primary Key: ID</param>
	''' <returns>clsDtScheduleSegment</returns>
	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtScheduleSegment
        ' An Integer third argument binds to this overload rather than the ParamArray one, and a
        ' call with only the connection and transaction binds to the parameterless overload.
        ' Unlike GetDataRow, a missing ID gives an empty table instead of Nothing.
        Dim strSQL As String
		Dim dtScheduleSegment As clsDtScheduleSegment

        Try
            strSQL = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], " & _
             "[EndTime], [DBTimeStamp] FROM [ScheduleSegment] WHERE [ID] = @ID"

            Using scmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                scmSelect.CommandTimeout = 15

                scmSelect.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlDataAdapter(scmSelect)
                    dtScheduleSegment = New clsDtScheduleSegment

                    ' The result holds zero or one row, given that ID is the primary key.
                    sdaAdapter.Fill(dtScheduleSegment)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from " & _
             "table ""ScheduleSegment"": " & ex.Message, ex)
        End Try

		Return dtScheduleSegment
	End Function

	''' <summary>
	''' Returns a single row from the database in a DataTable object.
	''' </summary>
	''' <param name="intID">Primary Key: ID</param>
	''' <returns>DataTable object</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtScheduleSegment
        Dim strSQL As String
		Dim dtScheduleSegment As clsDtScheduleSegment

        Try
            strSQL = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], " & _
             "[EndTime], [DBTimeStamp] FROM [ScheduleSegment] WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using scmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                scmSelect.CommandTimeout = 15

                ' The ID is bound as a parameter in the same way as in GetDataRow.
                scmSelect.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlDataAdapter(scmSelect)
                    dtScheduleSegment = New clsDtScheduleSegment

                    sdaAdapter.Fill(dtScheduleSegment)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from " & _
             "table ""ScheduleSegment"": " & ex.Message, ex)
        End Try

		Return dtScheduleSegment
	End Function

#End Region

#End Region

#Region "Typed dataset functions"

	''' <summary>
	''' Returns the entire database table in a clsDsScheduleSegment object.
	''' </summary>
	''' <returns>clsDsScheduleSegment</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsScheduleSegment
        Dim strSQL As String
		Dim dsScheduleSegment As clsDsScheduleSegment

        Try
            ' Same full-table query as the parameterless GetDataTable, but the result is loaded
            ' into a typed DataSet.
            strSQL = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], " & _
             "[EndTime], [DBTimeStamp] FROM [ScheduleSegment]"

            Using scmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                scmSelect.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scmSelect)
                    ' A new dataset is created for each call, so rows never accumulate across
                    ' calls.
                    dsScheduleSegment = New clsDsScheduleSegment

                    ' Rows go into the dataset table named "ScheduleSegment"; the adapter adds a
                    ' table with that name if the dataset lacks one, so the name has to match the
                    ' typed dataset's table for its typed rows to be filled.
                    sdaAdapter.Fill(dsScheduleSegment, "ScheduleSegment")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbScheduleSegment.GetDataSet: Error retrieving data from " & _
             "table ""ScheduleSegment"": " & ex.Message, ex)
        End Try

		Return dsScheduleSegment
	End Function

	''' <summary>
	''' Returns the entire database table in a clsDsScheduleSegment object, with an Order By.
	''' </summary>
	''' <param name="strOrderBy">ORDER BY information (not including ORDER BY syntax)</param>
	''' <returns>clsDsScheduleSegment</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsScheduleSegment
        Dim strSQL As String
		Dim dsScheduleSegment As clsDsScheduleSegment

        Try
            ' strOrderBy is raw SQL text appended directly after ORDER BY, as in GetDataTableSort.
            strSQL = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], " & _
             "[EndTime], [DBTimeStamp] FROM [ScheduleSegment] ORDER BY " & strOrderBy

            Using scmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                scmSelect.CommandTimeout = 15

                Using sdaAdapter As New SqlDataAdapter(scmSelect)
                    dsScheduleSegment = New clsDsScheduleSegment

                    sdaAdapter.Fill(dsScheduleSegment, "ScheduleSegment")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbScheduleSegment.GetDataSet: Error retrieving data from " & _
             "table ""ScheduleSegment"": " & ex.Message, ex)
        End Try

		Return dsScheduleSegment
	End Function

	''' <summary>
	''' Returns the rows in the database table that match the specified parameters in a clsDsScheduleSegment object.
	''' </summary>
	''' <returns>clsDsScheduleSegment</returns>
	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsScheduleSegment
		Dim lstCriteria As New List(Of String)
        Dim strSQL As String
		Dim dsScheduleSegment As clsDsScheduleSegment

        Try
            ' Builds the WHERE clause from parameter names exactly as the matching GetDataTable
            ' overload does.
            strSQL = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], " & _
             "[EndTime], [DBTimeStamp] FROM [ScheduleSegment]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If

                ' "@HQID" becomes "[HQID] = @HQID"; with no parameters the whole table is
                ' returned.
                lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam
            If lstCriteria.Count > 0 Then
                strSQL &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            Using scmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                scmSelect.CommandTimeout = 15

                ' The caller's parameters supply the values for the placeholders in the text.
                scmSelect.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmSelect)
                    dsScheduleSegment = New clsDsScheduleSegment

                    ' Fills the dataset table named "ScheduleSegment".
                    sdaAdapter.Fill(dsScheduleSegment, "ScheduleSegment")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbScheduleSegment.GetDataSet: Error retrieving data from " & _
             "table ""ScheduleSegment"": " & ex.Message, ex)
        End Try

		Return dsScheduleSegment
	End Function

	''' <summary>
	''' Returns the rows in the database table that match the specified parameters in a clsDsScheduleSegment object, with an Order By.
	''' </summary>
	''' <param name="strOrderBy">ORDER BY information (not including ORDER BY syntax)</param>
	''' <returns>clsDsScheduleSegment</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsScheduleSegment
		Dim lstCriteria As New List(Of String)
        Dim strSQL As String
		Dim dsScheduleSegment As clsDsScheduleSegment

        Try
            ' Builds the WHERE clause from parameter names first, then appends the caller's ORDER
            ' BY.
            strSQL = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], " & _
             "[EndTime], [DBTimeStamp] FROM [ScheduleSegment]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If

                ' Every parameter uses equality here, even string values, unlike the Like
                ' variants.
                lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam
            If lstCriteria.Count > 0 Then
                strSQL &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            ' ORDER BY follows the WHERE clause; an empty strOrderBy leaves an invalid statement,
            ' which the Catch reports wrapped.
            strSQL &= " ORDER BY " & strOrderBy

            Using scmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                scmSelect.CommandTimeout = 15

                scmSelect.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlDataAdapter(scmSelect)
                    dsScheduleSegment = New clsDsScheduleSegment

                    ' Fills the dataset table named "ScheduleSegment", in the order given by
                    ' strOrderBy.
                    sdaAdapter.Fill(dsScheduleSegment, "ScheduleSegment")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbScheduleSegment.GetDataSet: Error retrieving data from " & _
             "table ""ScheduleSegment"": " & ex.Message, ex)
        End Try

		Return dsScheduleSegment
	End Function

#End Region

End Class
