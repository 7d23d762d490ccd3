Partial Friend NotInheritable Class clsDbNetDisplayChannel

#Region "Populate Functions"
	#Region "GetDataSetLike"
		''' <summary>
		''' Retrieves a row into a new <see cref="clsDsNetDisplayChannel" /> using a custom WHERE clause
		''' </summary>
		''' <param name="scConnection">The <see cref="SqlClient.SqlConnection" /> to use</param>
		''' <param name="stTransaction">The <see cref="SqlClient.SqlTransaction" /> to use, or NULL if not participating in a transaction</param>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNetDisplayChannel
			' Each parameter filters one column: its name without the '@' is the column name.
			' String values match with LIKE, all others with =, and the conditions are joined with
			' AND.
			Try
				Dim aryWhere As New List(Of String)
	
				Dim strSQL As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"
	
				For Each spParam As SqlClient.SqlParameter In aspParams
					' The same name serves as the SQL placeholder and, with '@' trimmed, as the
					' bracketed column name, so @Name gives "[Name] LIKE @Name". A name without
					' the '@' is rejected.
					If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					' With LIKE, % and _ in a string value act as wildcards. A value with neither
					' behaves as an exact match.
					If TypeOf spParam.Value Is String Then
						aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
					Else
						aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
					End If
				Next
	
				' With no parameters no WHERE clause is added, and every row in the table is
				' returned.
				If aryWhere.Count > 0 Then strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")
	
				Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
					' The query gives up after 15 seconds rather than the SqlCommand default of
					' 30.
					cmCommand.CommandTimeout = 15
					' The caller's parameter objects are attached directly. A SqlParameter already
					' held by another command's collection makes AddRange throw, so each call
					' needs fresh parameters.
					cmCommand.Parameters.AddRange(aspParams)
					Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
						Dim dsDataSet As New clsDsNetDisplayChannel
	
						' Fill opens a closed connection and closes it again, but leaves an open
						' one open. When no rows match the table stays empty and the data set is
						' still returned.
						daAdapter.Fill(dsDataSet, "NetDisplayChannel")
	
						Return dsDataSet
					End Using
				End Using
			Catch excError As Threading.ThreadAbortException
				Throw
			Catch excError As Exception
				' Other errors are wrapped with the original kept as the inner exception.
				Throw New ApplicationException("clsDbNetDisplayChannel.GetDataSet: Error retrieving data from table ""NetDisplayChannel"": " & _
					excError.Message, excError)
			End Try
  End Function
		#End Region
    #Region "GetDataSetLikeSort"
    ''' <summary>
    ''' Retrieves a row into a new <see cref="clsDsNetDisplayChannel" /> using a custom WHERE and ORDER BY clause
    ''' </summary>
    ''' <param name="scConnection">The <see cref="SqlClient.SqlConnection" /> to use</param>
    ''' <param name="stTransaction">The <see cref="SqlClient.SqlTransaction" /> to use, or NULL if not participating in a transaction</param>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNetDisplayChannel
      ' Uses the same filtering as GetDataSetLike, with strOrderBy added as the ORDER BY clause.
      Try
        Dim aryWhere As New List(Of String)

        Dim strSQL As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"

        For Each spParam As SqlClient.SqlParameter In aspParams
          If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
          If TypeOf spParam.Value Is String Then
            aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
          Else
            aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
          End If
        Next

        If aryWhere.Count > 0 Then strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")

        ' strOrderBy goes into the SQL text as is, so it may hold only a comma-separated list of
        ' column names, each optionally followed by ASC or DESC. "[Name] DESC, [ID]" passes;
        ' anything with quotes, semicolons, dashes or extra words throws.
        If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)

        ' ORDER BY must follow the WHERE clause, so it is appended last.
        If Not String.IsNullOrEmpty(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy

        Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
          cmCommand.CommandTimeout = 15
          cmCommand.Parameters.AddRange(aspParams)
          Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
            Dim dsDataSet As New clsDsNetDisplayChannel

            daAdapter.Fill(dsDataSet, "NetDisplayChannel")

            Return dsDataSet
          End Using
        End Using
      Catch excError As Threading.ThreadAbortException
        Throw
      Catch excError As Exception
        Throw New ApplicationException("clsDbNetDisplayChannel.GetDataSet: Error retrieving data from table ""NetDisplayChannel"": " & _
         excError.Message, excError)
      End Try
    End Function
    #End Region
		#Region "GetDataSet"
		''' <summary>
     ''' Retrieves a row into a new <see cref="clsDsNetDisplayChannel" />
     ''' </summary>
     ''' <param name="scConnection">The <see cref="SqlClient.SqlConnection" /> to use</param>
     ''' <param name="stTransaction">The <see cref="SqlClient.SqlTransaction" /> to use, or NULL if not participating in a transaction</param>
     ''' <param name="intID">ID</param>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsNetDisplayChannel
       ' Loads the row whose ID equals intID. The ID is passed as a parameter and is never
       ' concatenated into the SQL.
       Try
         Dim strSQL As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"

         strSQL &= " WHERE [ID] = @ID"

         Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
           cmCommand.CommandTimeout = 15
             cmCommand.Parameters.AddWithValue("@ID", intID)
           Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
             Dim dsDataSet As New clsDsNetDisplayChannel

             daAdapter.Fill(dsDataSet, "NetDisplayChannel")

             Return dsDataSet
           End Using
         End Using
       Catch excError As Threading.ThreadAbortException
         Throw
       Catch excError As Exception
         Throw New ApplicationException("clsDbNetDisplayChannel.GetDataSet: Error retrieving data from table ""NetDisplayChannel"": " & _
           excError.Message, excError)
       End Try
     End Function
#End Region


#Region "GetRecord"
		''' <summary>
	''' Retrieves a row into a new <see cref="clsDsNetDisplayChannel" />
	''' </summary>
	''' <param name="scConnection">The <see cref="SqlClient.SqlConnection" /> to use</param>
	''' <param name="stTransaction">The <see cref="SqlClient.SqlTransaction" /> to use, or NULL if not participating in a transaction</param>
  	''' <param name="intID">ID</param>
   Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsNetDisplayChannel
			' Runs the same query as GetDataSet. An ID with no row yields an empty table, not
			' Nothing.
			Try
				Dim strSQL As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"
							strSQL &= " WHERE [ID] = @ID"

				Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
					cmCommand.CommandTimeout = 15
                cmCommand.Parameters.AddWithValue("@ID", intID)
					Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
						Dim dsDataSet As New clsDsNetDisplayChannel

						daAdapter.Fill(dsDataSet, "NetDisplayChannel")

						Return dsDataSet
					End Using
				End Using
			Catch excError As Threading.ThreadAbortException
				Throw
			Catch excError As Exception
				Throw New ApplicationException("clsDbNetDisplayChannel.GetRecord: Error retrieving data from table ""NetDisplayChannel"": " & _
					excError.Message, excError)
			End Try
  End Function
  	''' <summary>
	''' Returns one record based on a custom WHERE clause
	''' </summary>
	''' <param name="scConnection">The <see cref="SqlClient.SqlConnection" /> to use</param>
	''' <param name="stTransaction">The <see cref="SqlClient.SqlTransaction" /> to use, or NULL if not participating in a transaction</param>
	''' <param name="aspParams">Parameters used in the WHERE clause</param>
  Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNetDisplayChannel
			' Unlike the Like methods, every parameter is compared with =. String values therefore
			' match exactly, and % or _ are literal characters.
			Try
				Dim aryWhere As New List(Of String)

				Dim strSQL As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"

				For Each spParam As SqlClient.SqlParameter In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					   ' The column name is the parameter name with its '@' trimmed, as in the
					   ' other filter methods.
					   aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				Next

				If aryWhere.Count > 0 Then strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")

				Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
					cmCommand.CommandTimeout = 15
					cmCommand.Parameters.AddRange(aspParams)
					Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
						Dim dsDataSet As New clsDsNetDisplayChannel

						daAdapter.Fill(dsDataSet, "NetDisplayChannel")

						Return dsDataSet
					End Using
				End Using
			Catch excError As Threading.ThreadAbortException
				Throw
			Catch excError As Exception
				Throw New ApplicationException("clsDbNetDisplayChannel.GetRecord: Error retrieving data from table ""NetDisplayChannel"": " & _
					excError.Message, excError)
			End Try
		End Function
	  	''' <summary>
	''' Returns the record based on a custom WHERE clause using LIKE instead of = (only useful with text fields)
	''' </summary>
	''' <param name="scConnection">The <see cref="SqlClient.SqlConnection" /> to use</param>
	''' <param name="stTransaction">The <see cref="SqlClient.SqlTransaction" /> to use, or NULL if not participating in a transaction</param>
	''' <param name="aspParams">Parameters used in the WHERE clause</param>
		Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNetDisplayChannel
    ' Filters like GetDataSetLike, so more than one row can come back.
    Try
				Dim aryWhere As New List(Of String)

				Dim strSQL As String = "SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"

				For Each spParam As SqlClient.SqlParameter In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					If TypeOf spParam.Value Is String Then
						aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
					Else
						aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
					End If
				Next

				If aryWhere.Count > 0 Then strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")

				Using cmCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
					cmCommand.CommandTimeout = 15
					cmCommand.Parameters.AddRange(aspParams)
					Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
						Dim dsDataSet As New clsDsNetDisplayChannel

						daAdapter.Fill(dsDataSet, "NetDisplayChannel")

						Return dsDataSet
					End Using
				End Using
			Catch excError As Threading.ThreadAbortException
				Throw
			Catch excError As Exception
				Throw New ApplicationException("clsDbNetDisplayChannel.GetRecord: Error retrieving data from table ""NetDisplayChannel"": " & _
					excError.Message, excError)
			End Try
  End Function
  		#End Region


#End Region

End Class
