' Reads rows of the NetDisplayChannel table into a clsDsNetDisplayChannel data set, or into a
' single clsDrNetDisplayChannel row. Each overload builds a SELECT of the same five columns and
' fills the result through a SqlDataAdapter. A WHERE clause can be added from an ID or from
' SqlParameter names, and an ORDER BY from caller text. The data set overloads open and close
' their own connection from Settings.RmsConnectionString, while GetDataRow runs on a connection
' the caller supplies. Every method lets ThreadAbortException pass unchanged and wraps any other
' failure in an ApplicationException that keeps the original as its inner exception.
Partial Friend NotInheritable Class clsDbNetDisplayChannel

#Region "Get"

	''' <summary>
	''' Returns every row of the table, unfiltered and in whatever order the server yields them.
	''' </summary>
	Friend Shared Function GetDataSet() As clsDsNetDisplayChannel
		Dim strSql As String

		Try

			strSql		=		"SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"

			' The connection is opened here and owned by this method; the Using block closes and
			' disposes it even when Fill throws.
			Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()

                Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
                    ' CommandTimeout is in seconds, so a query running past 15 seconds fails and
                    ' surfaces through the wrapping catch below.
                    sqlCmd.CommandTimeout = 15

                    Using sqlDa As New SqlClient.SqlDataAdapter(sqlCmd)
                        GetDataSet = New clsDsNetDisplayChannel()
                        ' Fill adds the result rows to the set's table named NetDisplayChannel; an
                        ' empty table still gives a set with zero rows, not Nothing.
                        sqlDa.Fill(GetDataSet, "NetDisplayChannel")
                    End Using

                End Using

                ' Explicit close on the normal path; if an exception skips this line, leaving the
                ' Using block still closes the connection.
                sqlConn.Close()
            End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			' Rethrown as is, so a thread abort is not turned into an ApplicationException by the
			' general catch below.
			Throw

		Catch ex As Exception
			' Any other error, such as a connection or timeout failure, is wrapped with the method
			' and table name plus the original message, and the original is kept as
			' InnerException.
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataSet: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Same as the unfiltered GetDataSet, but strOrderBy is appended verbatim after ORDER BY; for
	''' example "[Name] DESC" yields ... FROM [NetDisplayChannel] ORDER BY [Name] DESC. The text
	''' must be valid sort syntax, because an empty string leaves a bare ORDER BY that makes the
	''' query fail.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsNetDisplayChannel
		Dim strSql As String

		Try

			strSql		=		"SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel] ORDER BY " & strOrderBy

			Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()

                Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
                    sqlCmd.CommandTimeout = 15

                    Using sqlDa As New SqlClient.SqlDataAdapter(sqlCmd)
                        GetDataSetSort = New clsDsNetDisplayChannel()
                        sqlDa.Fill(GetDataSetSort, "NetDisplayChannel")
                    End Using

                End Using

                sqlConn.Close()
            End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataSet: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

        End Try

	End Function

	''' <summary>
	''' Filters by equality on each parameter, taking the column name from the parameter name, so
	''' each parameter must be named after a column. With no parameters the query has no WHERE and
	''' returns the whole table.
	''' </summary>
	Friend Shared Function GetDataSet(ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNetDisplayChannel
		Dim lstWhere As List(Of String)
		Dim strSql As String

		Try

			lstWhere	=	New List(Of String)

			strSql		=		"SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				' Rejects names such as "Name". Because the check sits inside Try, this
				' ApplicationException is itself caught below and rewrapped with the method
				' prefix.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Trim removes '@' from both ends of the name, so @ShowCurrentItem becomes the
				' clause [ShowCurrentItem] = @ShowCurrentItem, which the same parameter later
				' binds.
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			' Clauses are joined with AND, so @ID and @Name give WHERE [ID] = @ID AND [Name] =
			' @Name, and a row must match all of them.
			If lstWhere.Count > 0 Then strSql		&=		" WHERE " & Join(lstWhere.ToArray, " AND ")

			Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()

                Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    ' The caller's SqlParameter objects are attached directly, so none may already
                    ' belong to another command's parameter collection, which SqlClient rejects.
                    ' Their names match the placeholders built above.
                    sqlCmd.Parameters.AddRange(aspParams)

                    Using sqlDa As New SqlClient.SqlDataAdapter(sqlCmd)
                        GetDataSet = New clsDsNetDisplayChannel()
                        sqlDa.Fill(GetDataSet, "NetDisplayChannel")
                    End Using

                End Using

                sqlConn.Close()
            End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataSet: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Combines the parameter filter of the ParamArray GetDataSet with a caller ORDER BY. The sort
	''' text follows the WHERE clause, or follows the table name when no parameters are given.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNetDisplayChannel
		Dim lstWhere As List(Of String)
		Dim strSql As String

		Try

			lstWhere	=	New List(Of String)

			strSql		=		"SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then strSql		&=		" WHERE " & Join(lstWhere.ToArray, " AND ")
			' Appended last because ORDER BY must come after WHERE in the statement.
			strSql		&=		" ORDER BY " & strOrderBy

			Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()

                Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    sqlCmd.Parameters.AddRange(aspParams)

                    Using sqlDa As New SqlClient.SqlDataAdapter(sqlCmd)
                        GetDataSetSort = New clsDsNetDisplayChannel()
                        sqlDa.Fill(GetDataSetSort, "NetDisplayChannel")
                    End Using

                End Using

                sqlConn.Close()
            End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataSet: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

        End Try

	End Function

	Friend Shared Function GetDataSetLike(ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNetDisplayChannel
		Dim lstWhere As List(Of String)
		Dim strSql As String

		Try

			lstWhere	=	New List(Of String)

			strSql	=	"SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' The choice rests on the runtime type of Value, so a Nothing value or a
				' non-string such as an Integer uses equality. For example, @Name = "Lobby%" and
				' @ID = 3 give [Name] LIKE @Name AND [ID] = @ID.
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then strSql	&=	" WHERE " & Join(lstWhere.ToArray, " AND ")

			Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()

                Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    sqlCmd.Parameters.AddRange(aspParams)

                    Using sqlDa As New SqlClient.SqlDataAdapter(sqlCmd)
                        GetDataSetLike = New clsDsNetDisplayChannel()
                        sqlDa.Fill(GetDataSetLike, "NetDisplayChannel")
                    End Using

                End Using

                sqlConn.Close()
            End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataSet: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

        End Try

	End Function

	''' <summary>
	''' Same LIKE-or-equals filter as GetDataSetLike, followed by the caller's ORDER BY text.
	''' </summary>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNetDisplayChannel
		Dim lstWhere As List(Of String)
		Dim strSql As String

		Try

			lstWhere	=	New List(Of String)

			strSql	=	"SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			If lstWhere.Count > 0 Then strSql	&=	" WHERE " & Join(lstWhere.ToArray, " AND ")
			' Without parameters this yields SELECT ... FROM [NetDisplayChannel] ORDER BY followed
			' directly by the sort text.
			strSql	&=	" ORDER BY " & strOrderBy

			Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()

                Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    sqlCmd.Parameters.AddRange(aspParams)

                    Using sqlDa As New SqlClient.SqlDataAdapter(sqlCmd)
                        GetDataSetLikeSort = New clsDsNetDisplayChannel()
                        sqlDa.Fill(GetDataSetLikeSort, "NetDisplayChannel")
                    End Using

                End Using

                sqlConn.Close()
            End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataSet: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

        End Try

	End Function

	''' <summary>
	''' Selects rows whose ID equals intID; the returned set's table holds the matching rows, or
	''' none when the ID is absent.
	''' </summary>
	Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsNetDisplayChannel
		Dim strSql As String

		Try

			strSql	=	"SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel] WHERE [ID] = @ID"

			Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()

                Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, and the name @ID
                    ' matches the placeholder in the fixed query text.
                    sqlCmd.Parameters.AddWithValue("@ID", intID)

                    Using sqlDa As New SqlClient.SqlDataAdapter(sqlCmd)
                        GetDataSet = New clsDsNetDisplayChannel()
                        sqlDa.Fill(GetDataSet, "NetDisplayChannel")
                    End Using

                End Using

                sqlConn.Close()
            End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataSet: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' ID filter plus the caller's sort text, which is appended after the fixed WHERE clause.
	''' </summary>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsNetDisplayChannel
		Dim strSql As String

		Try

			strSql	=	"SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel] WHERE [ID] = @ID ORDER BY " & strOrderBy

			Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()

                Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    sqlCmd.Parameters.AddWithValue("@ID", intID)

                    Using sqlDa As New SqlClient.SqlDataAdapter(sqlCmd)
                        GetDataSetSort = New clsDsNetDisplayChannel()
                        sqlDa.Fill(GetDataSetSort, "NetDisplayChannel")
                    End Using

                End Using

                sqlConn.Close()
            End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataSet: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Runs the same ID query as GetDataSet(intID) and differs only in its error prefix. It still
	''' returns a set rather than a row, so callers read the first row of its table themselves.
	''' </summary>
	Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsNetDisplayChannel
		Dim strSql As String

		Try

			strSql	=	"SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel] WHERE [ID] = @ID"

			Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()

                Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    sqlCmd.Parameters.AddWithValue("@ID", intID)

                    Using sqlDa As New SqlClient.SqlDataAdapter(sqlCmd)
                        GetRecord = New clsDsNetDisplayChannel()
                        sqlDa.Fill(GetRecord, "NetDisplayChannel")
                    End Using

                End Using

                sqlConn.Close()
            End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbNetDisplayChannel.GetRecord: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

        End Try

	End Function

	''' <summary>
	''' Equality filter identical to the ParamArray GetDataSet; a failure is reported under the
	''' GetRecord prefix.
	''' </summary>
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNetDisplayChannel
		Dim lstWhere As List(Of String)
		Dim strSql As String

		Try

			lstWhere	=	New List(Of String)

			strSql		=		"SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next
			If lstWhere.Count > 0 Then strSql		&=		" WHERE " & Join(lstWhere.ToArray, " AND ")

			Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()

                Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    sqlCmd.Parameters.AddRange(aspParams)

                    Using sqlDa As New SqlClient.SqlDataAdapter(sqlCmd)
                        GetRecord = New clsDsNetDisplayChannel()
                        sqlDa.Fill(GetRecord, "NetDisplayChannel")
                    End Using

                End Using

                sqlConn.Close()
            End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbNetDisplayChannel.GetRecord: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

        End Try

	End Function

	''' <summary>
	''' LIKE-or-equals filter identical to GetDataSetLike; a failure is reported under the GetRecord
	''' prefix.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNetDisplayChannel
		Dim lstWhere As List(Of String)
		Dim strSql As String

		Try

			lstWhere	=	New List(Of String)

			strSql		=		"SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"
			For Each spParam As SqlClient.SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				If TypeOf spParam.Value Is String Then
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then strSql		&=		" WHERE " & Join(lstWhere.ToArray, " AND ")

			Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()

                Using sqlCmd As New SqlClient.SqlCommand(strSql, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    sqlCmd.Parameters.AddRange(aspParams)

                    Using sqlDa As New SqlClient.SqlDataAdapter(sqlCmd)
                        GetRecordLike = New clsDsNetDisplayChannel()
                        sqlDa.Fill(GetRecordLike, "NetDisplayChannel")
                    End Using

                End Using

                sqlConn.Close()
            End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbNetDisplayChannel.GetRecord: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Returns only the first row of the unfiltered table, or Nothing when the table is empty. With
	''' no ORDER BY, the server decides which row comes first.
	''' </summary>
	Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDrNetDisplayChannel
		Dim strSql As String

		' Set up front so that falling out of the Using blocks with zero rows returns Nothing.
		GetDataRow = Nothing

		Try

			strSql		=		"SELECT [ID], [Name], [ShowCurrentItem], [LastUpdated], [DBTimeStamp] FROM [NetDisplayChannel]"

			' Uses the caller's connection and never opens, closes or disposes it here, so the
			' caller keeps ownership.
			Using sqlCmd As New SqlClient.SqlCommand(strSql, scConnection)
				sqlCmd.CommandTimeout = 15

				Using sqlDa As New SqlClient.SqlDataAdapter(sqlCmd)

					Using dt As New clsDtNetDisplayChannel()
						' Fill opens a closed connection itself and closes it again afterwards,
						' and it leaves an already open connection open, so the caller may pass
						' either state.
						sqlDa.Fill(dt)
                        ' Returning here leaves the Using blocks, which dispose the command and
                        ' adapter on the way out. With zero rows, control falls through and the
                        ' Nothing set above is returned.
                        If dt.Rows.Count > 0 Then Return DirectCast(dt.Rows(0), clsDrNetDisplayChannel)
					End Using

				End Using

			End Using

		Catch exThreadAbort As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			' Wraps failures the same way as the other methods, under the GetDataRow prefix.
			Throw New ApplicationException("clsDbNetDisplayChannel.GetDataRow: Error retrieving data from table ""NetDisplayChannel"": " & ex.Message, ex)
		End Try
	End Function
#End Region

End Class
