Partial Friend NotInheritable Class clsDbTouchScreenKeyboard

#Region " Select "

	'''<summary>
	''' Retrieves a record set via a SqlDataAdpter, the result can be retrieved by resultSet.Tables("TouchScreenKeyboard").
	''' </summary>
	''' <param name="aspParams">Optional SqlParameters as name and object value used to filter the SELECT</param>
	''' <returns>clsDsTouchScreenKeyboard object. Find the result in clsDsTouchScreenKeyboard.Tables("TouchScreenKeyboard")</returns>
	''' <exception cref="ApplicationException">Thrown when an error occurs during access of the DataBase</exception>
	''' <example>clsDsTouchScreenKeyboard resultSet = clsDbTouchScreenKeyboard.GetDataSet();</example>
	Friend Shared Function GetDataSet(ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTouchScreenKeyboard

		'Define the SQL SELECT statement
		Dim strSQL As String		'The SQL to perform
		Dim lstWhere As New List(Of String)
		Dim objParam As SqlClient.SqlParameter

		Try
			strSQL = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"

			'Add the parameter values to the SQL statement
            For Each objParam In aspParams
                ' Every parameter name must start with '@'. The same name serves as both the
                ' column and the placeholder, so this check runs before any SQL text is built.
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' The parameter name, minus its '@', is used as the column name, so it must match
                ' a column of TouchScreenKeyboard. For example, "@Name" becomes "[Name] = @Name".
                ' Trim strips '@' from both ends of the name.
                lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
            Next

            ' With no parameters there is no WHERE clause and every row in the table is returned.
            ' With several parameters the conditions are joined with AND. For example, "@ID" and
            ' "@Name" give "WHERE [ID] = @ID AND [Name] = @Name".
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            'Open a connection to the database
			Using cnData As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                ' The connection is opened here. The end of the Using block closes and disposes
                ' it, even when Fill throws.
                cnData.Open()

                'Instantiate a new command object
				Using cmData As New SqlClient.SqlCommand(strSQL, cnData)
                    ' A 15 second limit applies to each query. The same parameter objects are
                    ' attached to this command below. A SqlParameter that already belongs to
                    ' another command's collection is rejected, so callers need new parameter
                    ' objects for each call.
                    cmData.CommandTimeout = 15

                    'Populate the parameter collection
                    cmData.Parameters.AddRange(aspParams)

                    'Instantiate a new DataAdapter
                    Using daData As New SqlClient.SqlDataAdapter(cmData)
                        'Fill the DataSet
                        GetDataSet = New clsDsTouchScreenKeyboard
                        ' Rows go into the dataset's "TouchScreenKeyboard" table. When nothing
                        ' matches, the table is empty and the dataset is still returned.
                        daData.Fill(GetDataSet, "TouchScreenKeyboard")

                    End Using
                End Using

                cnData.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' ThreadAbortException is rethrown as it is, not wrapped. This catch must stay ahead
            ' of the general Exception catch, which would otherwise wrap it.
            Throw
        Catch ex As Exception
            ' Every other failure, including a rejected parameter name, reaches the caller as an
            ' ApplicationException. The original exception is kept as the inner exception.
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataSet: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)

        End Try
	End Function

	''' <summary>
	''' Retrieves a record set via a SqlDataAdapter the result can be retrieved via clsDsTouchScreenKeyboard.Tables("TouchScreenKeyboard").
	''' </summary>
	''' <param name="strOrderBy">Column to sort the resulting record set by</param>
	''' <param name="aspParams">Optional SqlParameters as name and object value used to filter the SELECT</param>
	''' <returns>clsDsTouchScreenKeyboard object. Find the result in clsDsTouchScreenKeyboard.Tables("TouchScreenKeyboard")</returns>
	''' <exception cref="ApplicationException">Thrown when an error occurs during access of the DataBase</exception>
	''' <example>clsDsTouchScreenKeyboard resultSet = clsDbTouchScreenKeyboard.GetDataSetSort("TouchScreenKeyboardid");</example>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTouchScreenKeyboard

		'Define the SQL SELECT statement
		Dim strSQL As String		'The SQL to perform
		Dim lstWhere As New List(Of String)
		Dim objParam As SqlClient.SqlParameter

		Try
			strSQL = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"

			'Add the parameter values to the SQL statement
            For Each objParam In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' Filter rule as in GetDataSet: the parameter name minus '@' is the column, and
                ' conditions are joined with AND.
                lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            'Only column names, brackets, commas and sort directions are allowed in the ORDER BY clause
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            ' The sort text is appended verbatim. The check above accepts only word characters,
            ' square brackets, spaces, commas and dots. "Name DESC, [ID]" passes, while "Name-1"
            ' fails on the '-'. An empty string fails because at least one character is required.
            ' A null value makes the regex call throw, and the catch below wraps it.
            strSQL &= " ORDER BY " & strOrderBy

            'Open a connection to the database
			Using cnData As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnData.Open()

                'Instantiate a new command object
				Using cmData As New SqlClient.SqlCommand(strSQL, cnData)
                    cmData.CommandTimeout = 15

                    'Populate the parameter collection
                    cmData.Parameters.AddRange(aspParams)

                    'Instantiate a new DataAdapter
                    Using daData As New SqlClient.SqlDataAdapter(cmData)
                        'Fill the DataSet
                        GetDataSetSort = New clsDsTouchScreenKeyboard
                        daData.Fill(GetDataSetSort, "TouchScreenKeyboard")

                    End Using
                End Using

                cnData.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' A rejected sort order is raised inside the Try, so it is wrapped again here with the
            ' table name in the message.
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataSet: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)

        End Try
	End Function

	''' <summary>
	''' Retrieves a record set via a SqlDataAdapter the result can be retrieved via clsDsTouchScreenKeyboard.Tables("TouchScreenKeyboard").
	''' </summary>
	''' <param name="aspParams">Optional SqlParameters as name and object value used to filter the SELECT</param>
	''' <returns>clsDsTouchScreenKeyboard object. Find the result in clsDsTouchScreenKeyboard.Tables("TouchScreenKeyboard")</returns>
	''' <exception cref="ApplicationException">Thrown when an error occurs during access of the DataBase</exception>
	''' <example>clsDsTouchScreenKeyboard resultSet = clsDbTouchScreenKeyboard.GetDataSetLike();</example>
	Friend Shared Function GetDataSetLike(ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTouchScreenKeyboard

		'Define the SQL SELECT statement
		Dim strSQL As String		'The SQL to perform
		Dim lstWhere As New List(Of String)
		Dim objParam As SqlClient.SqlParameter

		Try
			strSQL = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"

			'Add the parameter values to the SQL statement
            For Each objParam In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' String values are matched with LIKE, so any % or _ in the value acts as a
                ' wildcard. To match exactly, callers must pass the literal text with no
                ' wildcards.
                If TypeOf objParam.Value Is String Then
                    ' Same LIKE rule as GetDataSetLike. Only the Value's runtime type decides
                    ' between LIKE and '=', not the parameter's declared SqlDbType.
                    lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
                Else
                    ' Values that are not a String, including Nothing and DBNull, are compared
                    ' with '='.
                    lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            'Open a connection to the database
			Using cnData As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnData.Open()

                'Instantiate a new command object
				Using cmData As New SqlClient.SqlCommand(strSQL, cnData)
                    cmData.CommandTimeout = 15

                    'Populate the parameter collection
                    cmData.Parameters.AddRange(aspParams)

                    'Instantiate a new DataAdapter
                    Using daData As New SqlClient.SqlDataAdapter(cmData)
                        'Fill the DataSet
                        GetDataSetLike = New clsDsTouchScreenKeyboard
                        daData.Fill(GetDataSetLike, "TouchScreenKeyboard")

                    End Using
                End Using

                cnData.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataSet: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)

        End Try
	End Function

	''' <summary>
	''' Retrieves a record set via a SqlDataAdapter the result can be retrieved via clsDsTouchScreenKeyboard.Tables("TouchScreenKeyboard").
	''' </summary>
	''' <param name="strOrderBy">Column to sort the resulting record set by</param>
	''' <param name="aspParams">Optional SqlParameters as name and object value used to filter the SELECT</param>
	''' <returns>clsDsTouchScreenKeyboard object. Find the result in clsDsTouchScreenKeyboard.Tables("TouchScreenKeyboard")</returns>
	''' <exception cref="ApplicationException">Thrown when an error occurs during access of the DataBase</exception>
	''' <example>clsDsTouchScreenKeyboard resultSet = clsDbTouchScreenKeyboard.GetDataSetLikeSort("TouchScreenKeyboardid");</example>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTouchScreenKeyboard

		'Define the SQL SELECT statement
		Dim strSQL As String		'The SQL to perform
		Dim lstWhere As New List(Of String)
		Dim objParam As SqlClient.SqlParameter

		Try
			strSQL = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"

			'Add the parameter values to the SQL statement
            For Each objParam In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                If TypeOf objParam.Value Is String Then
                    ' String values use LIKE and other values use '=', as in GetDataSetLike. The
                    ' ORDER BY check below applies after the WHERE clause is built.
                    lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
                Else
                    lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            'Only column names, brackets, commas and sort directions are allowed in the ORDER BY clause
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy

            'Open a connection to the database
			Using cnData As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnData.Open()

                'Instantiate a new command object
				Using cmData As New SqlClient.SqlCommand(strSQL, cnData)
                    cmData.CommandTimeout = 15

                    'Populate the parameter collection
                    cmData.Parameters.AddRange(aspParams)

                    'Instantiate a new DataAdapter
                    Using daData As New SqlClient.SqlDataAdapter(cmData)
                        'Fill the DataSet
                        GetDataSetLikeSort = New clsDsTouchScreenKeyboard
                        daData.Fill(GetDataSetLikeSort, "TouchScreenKeyboard")

                    End Using
                End Using

                cnData.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataSet: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)

        End Try
	End Function

	''' <summary>
	''' Retrieves a record set via a SqlDataAdapter the result can be retrieved via clsDsTouchScreenKeyboard.Tables("TouchScreenKeyboard").
	''' </summary>
	''' <param name="intID">Parameter of type int as name and object value used to filter the SELECT</param>
	''' <returns>clsDsTouchScreenKeyboard object. Find the result in clsDsTouchScreenKeyboard.Tables("TouchScreenKeyboard")</returns>
	''' <exception cref="ApplicationException">Thrown when an error occurs during access of the DataBase.</exception>
	''' <example>clsDsTouchScreenKeyboard resultSet = clsDbTouchScreenKeyboard.GetDataSet(id);</example>
	Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsTouchScreenKeyboard

		'Define the SQL SELECT statement
		Dim strSQL As String		'The SQL to perform

		Try
			' This overload is chosen only when an Integer is passed. A call with no arguments
			' binds to the ParamArray overload and returns every row.
			strSQL = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard] WHERE [ID] = @ID"

            'Open a connection to the database
            Using cnData As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnData.Open()

                'Instantiate a new command object
                Using cmData As New SqlClient.SqlCommand(strSQL, cnData)
                    cmData.CommandTimeout = 15

                    'Populate the parameter collection
                    cmData.Parameters.AddWithValue("@ID", intID)

                    'Instantiate a new DataAdapter
                    Using daData As New SqlClient.SqlDataAdapter(cmData)
                        'Fill the DataSet
                        GetDataSet = New clsDsTouchScreenKeyboard
                        daData.Fill(GetDataSet, "TouchScreenKeyboard")

                    End Using
                End Using

                cnData.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataSet: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)

        End Try
	End Function


	''' <summary>
	''' Retrieves a record set via a SqlDataAdapter the result can be retrieved via clsDsTouchScreenKeyboard.Tables("TouchScreenKeyboard").
	''' </summary>
	''' <param name="strOrderBy">Column to sort the resulting record set by</param>
	''' <param name="intID">Parameter of type int as name and object value used to filter the SELECT</param>
	''' <returns>clsDsTouchScreenKeyboard object. Find the result in clsDsTouchScreenKeyboard.Tables("TouchScreenKeyboard")</returns>
	''' <exception cref="ApplicationException">Thrown when an error occurs during access of the DataBase.</exception>
	''' <example>clsDsTouchScreenKeyboard resultSet = clsDbTouchScreenKeyboard.GetDataSetSort("TouchScreenKeyboardid", id);</example>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsTouchScreenKeyboard

		'Define the SQL SELECT statement
		Dim strSQL As String		'The SQL to perform

		Try
			'Only column names, brackets, commas and sort directions are allowed in the ORDER BY clause
			If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
			' The sort text is checked before it is concatenated. The ID filter stays fixed, so
			' only the ordering of the matching rows changes.
			strSQL = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard] WHERE [ID] = @ID" & " ORDER BY " & strOrderBy

            'Open a connection to the database
            Using cnData As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnData.Open()

                'Instantiate a new command object
                Using cmData As New SqlClient.SqlCommand(strSQL, cnData)
                    cmData.CommandTimeout = 15

                    'Populate the parameter collection
                    cmData.Parameters.AddWithValue("@ID", intID)

                    'Instantiate a new DataAdapter
                    Using daData As New SqlClient.SqlDataAdapter(cmData)
                        'Fill the DataSet
                        GetDataSetSort = New clsDsTouchScreenKeyboard
                        daData.Fill(GetDataSetSort, "TouchScreenKeyboard")

                    End Using
                End Using

                cnData.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataSet: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)

        End Try
	End Function

	''' <summary>
	''' Retrieves a record set which holds at most one record
	''' </summary>
	''' <param name="intID">Parameter of type int as name and object value used to filter the SELECT</param>
	''' <returns>clsDsTouchScreenKeyboard object. Find the result in clsDsTouchScreenKeyboard.Tables("TouchScreenKeyboard")</returns>
	''' <exception cref="ApplicationException">Thrown when an error occurs during access of the DataBase.</exception>
	''' <example>clsDsTouchScreenKeyboard resultSet = clsDbTouchScreenKeyboard.GetRecord(id);</example>
	Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsTouchScreenKeyboard
		'Define the SQL SELECT statement
		Dim strSQL As String		'The SQL to perform

		Try
			' Every row whose ID matches is filled. No row limit is applied here.
			strSQL = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard] WHERE [ID] = @ID"

			'Open a connection to the database
            Using cnData As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnData.Open()

                'Instantiate a new command object
                Using cmData As New SqlClient.SqlCommand(strSQL, cnData)
                    cmData.CommandTimeout = 15

                    'Populate the parameter collection
                    cmData.Parameters.AddWithValue("@ID", intID)

                    'Instantiate a new DataAdapter
                    Using daData As New SqlClient.SqlDataAdapter(cmData)
                        'Fill the DataSet
                        GetRecord = New clsDsTouchScreenKeyboard
                        daData.Fill(GetRecord, "TouchScreenKeyboard")

                    End Using
                End Using

                cnData.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetRecord: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)

        End Try
	End Function

	''' <summary>
	''' Retrieves at most one record based on the specified parameters.
	''' </summary>
	''' <param name="aspParams">Required SqlParameters as name and object value used to filter the SELECT.</param>
	''' <returns>clsDsTouchScreenKeyboard object. Find the result in clsDsTouchScreenKeyboard.Tables("TouchScreenKeyboard")</returns>
	''' <exception cref="ApplicationException">Thrown when an error occurs during access of the DataBase.</exception>
	''' <example>clsDsTouchScreenKeyboard resultSet = clsDbTouchScreenKeyboard.GetRecord(SqlParameters());</example>
	Friend Shared Function GetRecord(ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTouchScreenKeyboard
		'Define the SQL SELECT statement
		Dim strSQL As String		'The SQL to perform
		Dim lstWhere As New List(Of String)
		Dim objParam As SqlClient.SqlParameter

		Try
			strSQL = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"

			'Add the parameter values to the SQL statement
            For Each objParam In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' Nothing in this query limits the result to one row, so every matching row is
                ' filled. With no parameters, the whole table is returned.
                lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            'Open a connection to the database
			Using cnData As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnData.Open()

                'Instantiate a new command object
				Using cmData As New SqlClient.SqlCommand(strSQL, cnData)
                    cmData.CommandTimeout = 15

                    'Populate the parameter collection
                    cmData.Parameters.AddRange(aspParams)

                    'Instantiate a new DataAdapter
                    Using daData As New SqlClient.SqlDataAdapter(cmData)
                        'Fill the DataSet
                        GetRecord = New clsDsTouchScreenKeyboard
                        daData.Fill(GetRecord, "TouchScreenKeyboard")

                    End Using
                End Using

                cnData.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetRecord: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)

        End Try
	End Function

	''' <summary>
	''' Retrieves at most one record based on the specified parameters. Parameters of type string are evaluated with LIKE
	''' </summary>
	''' <param name="aspParams">Required SqlParameters as name and object value used to filter the SELECT.</param>
	''' <returns>clsDsTouchScreenKeyboard object. Find the result in clsDsTouchScreenKeyboard.Tables("TouchScreenKeyboard")</returns>
	''' <exception cref="ApplicationException">Thrown when an error occurs during access of the DataBase.</exception>
	''' <example>clsDsTouchScreenKeyboard resultSet = clsDbTouchScreenKeyboard.GetRecordLike(SqlParameters());</example>
	Friend Shared Function GetRecordLike(ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTouchScreenKeyboard
		'Define the SQL SELECT statement
		Dim strSQL As String		'The SQL to perform
		Dim lstWhere As New List(Of String)
		Dim objParam As SqlClient.SqlParameter

		Try
			strSQL = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"

			'Add the parameter values to the SQL statement
            For Each objParam In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' String values use LIKE and may match several rows. Nothing limits the result to
                ' one.
                If TypeOf objParam.Value Is String Then
                    lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
                Else
                    lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            'Open a connection to the database
			Using cnData As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnData.Open()

                'Instantiate a new command object
				Using cmData As New SqlClient.SqlCommand(strSQL, cnData)
                    cmData.CommandTimeout = 15

                    'Populate the parameter collection
                    cmData.Parameters.AddRange(aspParams)

                    'Instantiate a new DataAdapter
                    Using daData As New SqlClient.SqlDataAdapter(cmData)
                        'Fill the DataSet
                        GetRecordLike = New clsDsTouchScreenKeyboard
                        daData.Fill(GetRecordLike, "TouchScreenKeyboard")

                    End Using
                End Using

                cnData.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetRecord: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)

        End Try
    End Function

#Region " GetDataRow "

	''' <summary>
	''' Retrieves the first record of the table.
	''' </summary>
	''' <param name="scConnection">Required SqlConnection to use in retrieving the datarow.</param>
	''' <returns>clsDrTouchScreenKeyboard object.</returns>
	''' <exception cref="ApplicationException">Thrown when an error occurs during access of the DataBase.</exception>
	''' <example>clsDrTouchScreenKeyboard row = clsDbTouchScreenKeyboard.GetDataRow(SqlConnection);</example>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDbTouchScreenKeyboard.clsDrTouchScreenKeyboard
        'Define the SQL SELECT statement
        GetDataRow = Nothing
		Dim strSQL As String		'The SQL to perform

		Try
            ' There is no WHERE and no ORDER BY. The "first" row is whichever row the server
            ' returns first, and that order is not fixed.
            strSQL = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"

            'Instantiate a new command object
            Using cmData As New SqlClient.SqlCommand(strSQL, scConnection)
                ' The connection belongs to the caller and is not disposed here. Fill opens a
                ' closed connection and closes it again, and it leaves an open connection open.
                cmData.CommandTimeout = 15

                'Instantiate a new DataAdapter
                Using daData As New SqlClient.SqlDataAdapter(cmData)
                    'Fill the DataSet
                    Using dtData As New clsDtTouchScreenKeyboard
                        daData.Fill(dtData)
                        ' The function returns Nothing when the table holds no rows, so callers
                        ' must check for it before use.
                        If dtData.Rows.Count > 0 Then
                            ' Only the first row is kept. Any further rows from the query are
                            ' dropped with the table.
                            GetDataRow = CType(dtData.Rows(0), clsDrTouchScreenKeyboard)
                        End If

                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataRow: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)

        End Try
    End Function

	''' <summary>
	''' Retrieves at most one record based on the specified parameters.
	''' </summary>
	''' <param name="scConnection">Required SqlConnection to use in retrieving the datarow.</param>
	''' <param name="aspParams">Required SqlParameters as name and object value used to filter the SELECT.</param>
	''' <returns>clsDrTouchScreenKeyboard object.</returns>
	''' <exception cref="ApplicationException">Thrown when an error occurs during access of the DataBase.</exception>
	''' <example>clsDrTouchScreenKeyboard row = clsDbTouchScreenKeyboard.GetDataRow(SqlConnection, SqlParameters());</example>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ParamArray aspParams() As SqlClient.SqlParameter) As clsDbTouchScreenKeyboard.clsDrTouchScreenKeyboard
		'Define the SQL SELECT statement
		GetDataRow = Nothing
		Dim strSQL As String		'The SQL to perform
		Dim lstWhere As New List(Of String)
		Dim objParam As SqlClient.SqlParameter

		Try
			' The caller's connection is used as it is. Fill opens it only if it is closed and
			' then closes it again.
			strSQL = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"

            'Add the parameter values to the SQL statement
            For Each objParam In aspParams
                ' Filter rule as in GetDataSet. With no parameters this behaves like the
                ' connection-only overload.
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            'Instantiate a new command object
            Using cmData As New SqlClient.SqlCommand(strSQL, scConnection)
                cmData.CommandTimeout = 15

                'Populate the parameter collection
                cmData.Parameters.AddRange(aspParams)

                'Instantiate a new DataAdapter
                Using daData As New SqlClient.SqlDataAdapter(cmData)
                    'Fill the DataSet
                    Using dtData As New clsDtTouchScreenKeyboard
                        daData.Fill(dtData)
                        ' The function returns Nothing when no row matches. When several rows
                        ' match, the first one returned by the server is used.
                        If dtData.Rows.Count > 0 Then
                            GetDataRow = CType(dtData.Rows(0), clsDrTouchScreenKeyboard)
                        End If

                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataRow: Error retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)

        End Try
    End Function

#End Region

#End Region

End Class
