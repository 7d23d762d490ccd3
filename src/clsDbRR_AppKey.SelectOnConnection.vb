Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRR_AppKey

#Region " Public Methods "

	'--------------------------------------------------------------------------------
	'	GetDataRow
	'	==========
	'
	'	Description:
	'		This method returns the first data row of table [RR_AppKey] for the 
	'		specified parameters.
	'
	'		Each parameter name (without its leading '@') names a column that
	'		is compared for an exact match.
	'
	'--------------------------------------------------------------------------------
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDrRR_AppKey

		' Stays Nothing when no row matches, so callers must check for Nothing.
		Dim drData As clsDrRR_AppKey = Nothing

		Try

			'Create a list for the WHERE clause conditions
            Dim lstSearch As New List(Of String)
            ' With no parameters the WHERE clause is left off and every row is read. There is no
            ' ORDER BY, so the server decides which row comes back first.
            Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"

            'Add each parameter to the WHERE Clause
            For Each prmFilter As SqlParameter In aspParams
                ' The parameter name doubles as the column name, so it must match a column of
                ' [RR_AppKey]. This check runs before any SQL is sent, but its exception is caught
                ' by the general handler below and comes back wrapped in a second
                ' ApplicationException.
                If Not prmFilter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. " _
                 & "Parameter: " & prmFilter.ParameterName)

                ' The name without its '@' becomes the bracketed column name, so "@Code" gives
                ' "[Code] = @Code". Two parameters "@Code" and "@Version" are joined as "WHERE
                ' [Code] = @Code AND [Version] = @Version". Trim also removes any trailing '@'
                ' characters.
                lstSearch.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] = " & prmFilter.ParameterName)
            Next

            'Add our column values to our WHERE Clause, if any
            If lstSearch.Count > 0 Then sql &= " WHERE " & Join(lstSearch.ToArray(), " AND ")

            Using cmdSelect As New SqlCommand(sql, scConnection)
                With cmdSelect
                    ' The timeout is fifteen seconds, half the SqlCommand default of 30. A query
                    ' that runs longer fails and is wrapped below.
                    .CommandTimeout = 15
                    ' The caller's SqlParameter objects are added to this command's own
                    ' collection. A SqlParameter can belong to only one collection at a time.
                    .Parameters.AddRange(aspParams)
                End With

                Using daData As New SqlDataAdapter(cmdSelect)
                    Using dtData As New clsDtRR_AppKey
                        ' Fill opens the connection if it is closed and closes it again
                        ' afterwards. A connection that is already open is left open.
                        daData.Fill(dtData)

                        If dtData.Rows.Count > 0 Then
                            ' Rows beyond the first are dropped. The cast throws
                            ' InvalidCastException if the table holds another row type, and the
                            ' handler below wraps that exception.
                            drData = DirectCast(dtData.Rows(0), clsDrRR_AppKey)
                        End If
                    End Using
                End Using
            End Using

		Catch ex As System.Threading.ThreadAbortException
            ' The abort is rethrown unchanged so that the general handler below does not turn it
            ' into an ApplicationException.
            Throw

        Catch ex As Exception

            ' Every other failure, including timeouts and SQL errors, is wrapped with the original
            ' message appended and is kept as InnerException.
            Throw New ApplicationException("clsDbRR_AppKey.GetDataRow: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)

        End Try

		Return drData

	End Function

	'--------------------------------------------------------------------------------
	'	GetDataRowLike
	'	==============
	'
	'	Description:
	'		This method returns the first data row of table [RR_AppKey] for the 
	'		specified parameters.
	'
	'		Each parameter name (without its leading '@') names a column that
	'		is compared with the parameter value.
    '
    '		String type columns are always queried with LIKE operator to support
    '		extensions like 'starts with' or 'contains' operators.
	'
	'--------------------------------------------------------------------------------
	Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDrRR_AppKey

		Dim drData As clsDrRR_AppKey = Nothing

		Try

            'Create a list for the WHERE clause conditions
            Dim lstSearch As New List(Of String)
            Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"

            'Add each parameter to the WHERE Clause
            For Each prmFilter As SqlParameter In aspParams
                If Not prmFilter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. " _
                 & "Parameter: " & prmFilter.ParameterName)

                ' Only a value that is a String at this point gets LIKE. Nothing, DBNull and
                ' numbers take the exact-match branch. The value is used as a pattern, so the
                ' caller supplies any wildcards: "AB%" matches values starting with AB, "AB" alone
                ' behaves like an exact match, and any "%" or "_" inside the value also acts as a
                ' wildcard.
                If TypeOf prmFilter.Value Is String Then
                    'Use comparison with LIKE for string values
                    lstSearch.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] LIKE " & prmFilter.ParameterName)

                Else
                    ' A Nothing or DBNull value compared with "=" matches no row under the default
                    ' ANSI_NULLS setting.
                    lstSearch.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] = " & prmFilter.ParameterName)
                End If
            Next

            'Add our column values to our WHERE Clause, if any
            If lstSearch.Count > 0 Then sql &= " WHERE " & Join(lstSearch.ToArray(), " AND ")

            Using cmdSelect As New SqlCommand(sql, scConnection)
                With cmdSelect
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With

                Using daData As New SqlDataAdapter(cmdSelect)
                    Using dtData As New clsDtRR_AppKey
                        daData.Fill(dtData)

                        If dtData.Rows.Count > 0 Then
                            drData = DirectCast(dtData.Rows(0), clsDrRR_AppKey)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbRR_AppKey.GetDataRow: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)

        End Try

		Return drData

	End Function

	'--------------------------------------------------------------------------------
	'	GetDataRow
	'	==========
	'
	'	Description:
	'		This method returns the data row of table [RR_AppKey] with the 
	'		specified ID.
	'
	'--------------------------------------------------------------------------------
	Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDrRR_AppKey

		Dim drData As clsDrRR_AppKey = Nothing

		Try

			' Only the ID is bound as a parameter. If several rows share the same ID, the first
			' one read is returned.
			Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey] WHERE [ID] = @ID"

			Using cmdSelect As New SqlCommand(sql, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@ID", intID)

				Using daData As New SqlDataAdapter(cmdSelect)
					Using dtData As New clsDtRR_AppKey()
						daData.Fill(dtData)

						If dtData.Rows.Count > 0 Then
							drData = DirectCast(dtData.Rows(0), clsDrRR_AppKey)

						End If
					End Using
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
			
		Catch ex As Exception
		
			Throw New ApplicationException("clsDbRR_AppKey.GetDataRow: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
			
		End Try

		Return drData

	End Function

	'--------------------------------------------------------------------------------
	'	GetDataTable
	'	============
	'
	'	Description:
	'		This method returns a data table of table [RR_AppKey] of all 
	'		records.
	'
    '--------------------------------------------------------------------------------
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtRR_AppKey

        Dim dtData As clsDtRR_AppKey

        Try

			Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"

			Using cmdSelect As New SqlCommand(sql, scConnection)
				cmdSelect.CommandTimeout = 15
				
				Using daData As New SqlDataAdapter(cmdSelect)						
					' A new table is created on each call and handed to the caller, who owns it
					' from then on. No matching rows gives an empty table, never Nothing.
					dtData = New clsDtRR_AppKey()
						
					'Fill table data with any data from the data store
					daData.Fill(dtData)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
			
		Catch ex As Exception
		
			Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
			
		End Try
		
		Return dtData
		
	End Function

	'--------------------------------------------------------------------------------
	'	GetDataTableSort
	'	================
	'
	'	Description:
	'		This method returns a data table of table [RR_AppKey] of all 
	'		records.
	'
    '--------------------------------------------------------------------------------
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtRR_AppKey

        Dim dtData As clsDtRR_AppKey

        Try

			' The sort order is validated while the SQL text is built, so a bad value throws
			' before anything is sent to the server.
			Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey] ORDER BY " & ValidateOrderByClause(strOrderBy)

			Using cmdSelect As New SqlCommand(sql, scConnection)
				cmdSelect.CommandTimeout = 15
				
				Using daData As New SqlDataAdapter(cmdSelect)						
					dtData = New clsDtRR_AppKey()
						
					'Fill table data with any data from the data store
					daData.Fill(dtData)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
			
		Catch ex As Exception
		
			Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
			
		End Try
		
		Return dtData
		
	End Function

	'--------------------------------------------------------------------------------
	'	GetDataTable
	'	============
	'
	'	Description:
	'		This method returns a data table of table [RR_AppKey] of all 
	'		records matching the specified search conditions in the where clause
	'		provided by parameters.
	'
    '--------------------------------------------------------------------------------
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtRR_AppKey

        Dim dtData As clsDtRR_AppKey

        Try

			'Create a list for the WHERE clause conditions
			Dim lstSearch As New List(Of String)
            Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"

			'Add each parameter to the WHERE Clause
			For Each prmFilter As SqlParameter In aspParams
				If Not prmFilter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. " _
				 & "Parameter: " & prmFilter.ParameterName)
					
				'Add parameter name to query
				lstSearch.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] = " & prmFilter.ParameterName)
			Next

			'Add our column values to our WHERE Clause, if any
			If lstSearch.Count > 0 Then sql &= " WHERE " & Join(lstSearch.ToArray(), " AND ")
			
			Using cmdSelect As New SqlCommand(sql, scConnection)
				With cmdSelect
					.CommandTimeout = 15
					.Parameters.AddRange(aspParams)
				End With
				
				Using daData As New SqlDataAdapter(cmdSelect)						
					dtData = New clsDtRR_AppKey
						
					'Fill table data with any data from the data store
					daData.Fill(dtData)
				End Using
			End Using
			
		Catch ex As System.Threading.ThreadAbortException
			Throw
			
		Catch ex As Exception
			
			Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
			
		End Try
			
		Return dtData
		
	End Function

	'--------------------------------------------------------------------------------
	'	GetDataTableSort
	'	================
	'
	'	Description:
	'		This method returns a data table of table [RR_AppKey] of all 
	'		records matching the specified search conditions in the where clause
	'		provided by parameters.
	'
    '--------------------------------------------------------------------------------
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtRR_AppKey

        Dim dtData As clsDtRR_AppKey

        Try

			'Create a list for the WHERE clause conditions
			Dim lstSearch As New List(Of String)
            Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"

			'Add each parameter to the WHERE Clause
			For Each prmFilter As SqlParameter In aspParams
				If Not prmFilter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. " _
				 & "Parameter: " & prmFilter.ParameterName)
					
				'Add parameter name to query
				lstSearch.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] = " & prmFilter.ParameterName)
			Next

			'Add our column values to our WHERE Clause, if any
			If lstSearch.Count > 0 Then sql &= " WHERE " & Join(lstSearch.ToArray(), " AND ")
			' ORDER BY must follow the WHERE clause, so it is appended only after the conditions.
			sql &= " ORDER BY " & ValidateOrderByClause(strOrderBy)
			
			Using cmdSelect As New SqlCommand(sql, scConnection)
				With cmdSelect
					.CommandTimeout = 15
					.Parameters.AddRange(aspParams)
				End With
				
				Using daData As New SqlDataAdapter(cmdSelect)						
					dtData = New clsDtRR_AppKey
						
					'Fill table data with any data from the data store
					daData.Fill(dtData)
				End Using
			End Using
			
		Catch ex As System.Threading.ThreadAbortException
			Throw
			
		Catch ex As Exception
			
			Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
			
		End Try
			
		Return dtData
		
	End Function

    '--------------------------------------------------------------------------------
    '	GetDataTableLike
    '	================
    '
    '	Description:
    '		This method returns a data table of table [RR_AppKey] of all 
    '		records matching the specified search conditions in the where clause
    '		provided by parameters.
    '
    '		String type columns are always queried with LIKE operator to support
    '		extensions like 'starts with' or 'contains' operators.
    '
    '--------------------------------------------------------------------------------
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtRR_AppKey

        Dim dtData As clsDtRR_AppKey

        Try

            'Create a list for the WHERE clause conditions
            Dim lstSearch As New List(Of String)
            Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"

            'Add each parameter to the WHERE Clause
            For Each prmFilter As SqlParameter In aspParams
                If Not prmFilter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. " _
                 & "Parameter: " & prmFilter.ParameterName)

                ' The same rule applies as in GetDataRowLike: only String values get LIKE, and the
                ' caller supplies the wildcards.
                If TypeOf prmFilter.Value Is String Then
                    'Use comparison with LIKE for string values
                    lstSearch.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] LIKE " & prmFilter.ParameterName)

                Else
                    lstSearch.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] = " & prmFilter.ParameterName)
                End If
            Next

            'Add our column values to our WHERE Clause, if any
            If lstSearch.Count > 0 Then sql &= " WHERE " & Join(lstSearch.ToArray(), " AND ")

            Using cmdSelect As New SqlCommand(sql, scConnection)
                With cmdSelect
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With

                Using daData As New SqlDataAdapter(cmdSelect)
                    dtData = New clsDtRR_AppKey

                    'Fill table data with any data from the data store
                    daData.Fill(dtData)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)

        End Try

        Return dtData

    End Function

    '--------------------------------------------------------------------------------
    '	GetDataTableLikeSort
    '	====================
    '
    '	Description:
    '		This method returns a data table of table [RR_AppKey] of all 
    '		records matching the specified search conditions in the where clause
    '		provided by parameters.
    '
    '		String type columns are always queried with LIKE operator to support
    '		extensions like 'starts with' or 'contains' operators.
    '
    '--------------------------------------------------------------------------------
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtRR_AppKey

        Dim dtData As clsDtRR_AppKey

        Try

            'Create a list for the WHERE clause conditions
            Dim lstSearch As New List(Of String)
            Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"

            'Add each parameter to the WHERE Clause
            For Each prmFilter As SqlParameter In aspParams
                If Not prmFilter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. " _
                 & "Parameter: " & prmFilter.ParameterName)

                ' The same rule applies here, and the ORDER BY is appended after these conditions.
                If TypeOf prmFilter.Value Is String Then
                    'Use comparison with LIKE for string values
                    lstSearch.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] LIKE " & prmFilter.ParameterName)

                Else
                    lstSearch.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] = " & prmFilter.ParameterName)
                End If
            Next

            'Add our column values to our WHERE Clause, if any
            If lstSearch.Count > 0 Then sql &= " WHERE " & Join(lstSearch.ToArray(), " AND ")
            sql &= " ORDER BY " & ValidateOrderByClause(strOrderBy)

            Using cmdSelect As New SqlCommand(sql, scConnection)
                With cmdSelect
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With

                Using daData As New SqlDataAdapter(cmdSelect)
                    dtData = New clsDtRR_AppKey

                    'Fill table data with any data from the data store
                    daData.Fill(dtData)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)

        End Try

        Return dtData

    End Function

    '--------------------------------------------------------------------------------
    '	GetDataTable
    '	============
    '
    '	Description:
    '		This method returns a data table of table [RR_AppKey] of the 
    '		records with the specified ID.
    '
    '--------------------------------------------------------------------------------
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtRR_AppKey

        Dim dtData As clsDtRR_AppKey

        Try

			Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey] WHERE [ID] = @ID"

			Using cmdSelect As New SqlCommand(sql, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@ID", intID)
				
				Using daData As New SqlDataAdapter(cmdSelect)						
					dtData = New clsDtRR_AppKey
						
					'Fill table data with any data from the data store
					daData.Fill(dtData)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
			
		Catch ex As Exception
		
			Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
			
		End Try
		
		Return dtData
		
	End Function

	'--------------------------------------------------------------------------------
	'	GetDataTableSort
	'	================
	'
	'	Description:
	'		This method returns a data table of table [RR_AppKey] of the 
	'		records with the specified ID.
	'
    '--------------------------------------------------------------------------------
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtRR_AppKey

        Dim dtData As clsDtRR_AppKey

        Try

			' With a single ID filter, the sort only matters when more than one row has that ID.
			Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey] WHERE [ID] = @ID ORDER BY " & ValidateOrderByClause(strOrderBy)

			Using cmdSelect As New SqlCommand(sql, scConnection)
				cmdSelect.CommandTimeout = 15
				cmdSelect.Parameters.AddWithValue("@ID", intID)
				
				Using daData As New SqlDataAdapter(cmdSelect)						
					dtData = New clsDtRR_AppKey
						
					'Fill table data with any data from the data store
					daData.Fill(dtData)
				End Using
			End Using

		Catch ex As System.Threading.ThreadAbortException
			Throw
			
		Catch ex As Exception
		
			Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
			
		End Try
		
		Return dtData
		
	End Function

	'--------------------------------------------------------------------------------
	'	GetDataSet
	'	==========
	'
	'	Description:
	'       This method returns a data set of [RR_AppKey] table data.
    '
    '--------------------------------------------------------------------------------
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsRR_AppKey

        Dim dsData As clsDsRR_AppKey

        Try

            Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"

            Using cmdSelect As New SqlCommand(sql, scConnection)
                cmdSelect.CommandTimeout = 15

                Using daData As New SqlDataAdapter(cmdSelect)
					dsData = New clsDsRR_AppKey
                    ' Rows go into the table named RR_AppKey inside the data set. If the data set
                    ' already defines that table, Fill adds the rows to it rather than creating a
                    ' new one.
                    daData.Fill(dsData, "RR_AppKey")
                End Using
            End Using


        Catch ex As System.Threading.ThreadAbortException
            Throw
			
        Catch ex As Exception
			
            Throw New ApplicationException("clsDbRR_AppKey.GetDataSet: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
            
        End Try

        Return dsData

    End Function

	'--------------------------------------------------------------------------------
	'	GetDataSetSort
	'	==============
	'
	'	Description:
	'       This method returns a data set of [RR_AppKey] table data.
    '
    '--------------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsRR_AppKey

        Dim dsData As clsDsRR_AppKey

        Try

            Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey] ORDER BY " & ValidateOrderByClause(strOrderBy)

            Using cmdSelect As New SqlCommand(sql, scConnection)
                cmdSelect.CommandTimeout = 15

                Using daData As New SqlDataAdapter(cmdSelect)
					dsData = New clsDsRR_AppKey
                    daData.Fill(dsData, "RR_AppKey")
                End Using
            End Using


        Catch ex As System.Threading.ThreadAbortException
            Throw
			
        Catch ex As Exception
			
            Throw New ApplicationException("clsDbRR_AppKey.GetDataSet: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
            
        End Try

        Return dsData

    End Function

#End Region

#Region " Private Methods "

	'--------------------------------------------------------------------------------
	'	ValidateOrderByClause
	'	=====================
	'
	'	Description:
	'		This method checks that the specified sort order only consists of
	'		columns of table [RR_AppKey], each optionally followed by ASC or
	'		DESC, and returns it unchanged.
	'
	'--------------------------------------------------------------------------------
	Private Shared Function ValidateOrderByClause(ByVal strOrderBy As String) As String

		' Sort columns are checked against this list, which mirrors the SELECT list. A column
		' added to the SELECT must also be added here before it can be sorted on.
		Dim astrColumns As String() = {"ID", "Code", "Name", "Version", "Data1", "Data2", "Data3", "KeyDate", "ExpDate", "ExtData"}

		' Nothing is treated as an empty string, and an empty string splits into one part with no
		' words, so a missing sort order throws instead of leaving "ORDER BY" with nothing after
		' it. Each comma-separated part is checked on its own: "Name DESC, [ID]" gives the parts
		' "Name DESC" and " [ID]", and both pass.
		For Each strPart As String In If(strOrderBy, String.Empty).Split(","c)
			Dim astrWords As String() = strPart.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
			Dim blnValid As Boolean = False

			' A part passes only as a column alone or a column followed by one word. Three or more
			' words, such as "Name COLLATE x", leave blnValid False.
			If astrWords.Length = 1 OrElse astrWords.Length = 2 Then
				Dim strColumn As String = astrWords(0)
				' Brackets are removed only for the comparison. "[]" keeps its brackets and then
				' fails the column check.
				If strColumn.StartsWith("[") AndAlso strColumn.EndsWith("]") AndAlso strColumn.Length > 2 Then strColumn = strColumn.Substring(1, strColumn.Length - 2)

				For Each strAllowed As String In astrColumns
					If String.Equals(strAllowed, strColumn, StringComparison.OrdinalIgnoreCase) Then blnValid = True
				Next

				If astrWords.Length = 2 AndAlso Not (String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) _
				 OrElse String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase)) Then blnValid = False
			End If

			' One bad part rejects the whole string, and the message repeats the full input.
			If Not blnValid Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
		Next

		' The caller's text is returned exactly as given once every part has passed, so its
		' brackets, case and spacing reach the SQL unchanged.
		Return strOrderBy

	End Function

#End Region

End Class
