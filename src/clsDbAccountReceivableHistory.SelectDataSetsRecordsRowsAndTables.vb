' Reads rows of the AccountReceivableHistory table into the typed dataset, table and row classes
' of clsDbAccountReceivableHistory, always selecting the same sixteen columns. The GetDataSet and
' GetRecord functions open and close their own connection from
' modDeclarations.Settings.RmsConnectionString and return a filled clsDsAccountReceivableHistory.
' The GetDataRow and GetDataTable functions run on a SqlConnection the caller supplies and return
' a typed table or its first row. Filters come either from an ID or from SqlParameter arrays whose
' names, without the '@', double as column names and are joined with AND; the Like variants
' compare string values with LIKE. Every other failure except a thread abort is rethrown as an
' ApplicationException that wraps the original.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data.SqlClient
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbAccountReceivableHistory


#Region " GetDataSet "
#Region " GetDataSetLikeSort "
		''' <summary>
		''' Retrieves a set of 0 or more records matching the given criteria from the database.
		''' </summary>
        Friend Shared Function GetDataSetLikeSort( _
			ByVal strOrderBy As String, _
			ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountReceivableHistory

			' Everything below runs inside this Try, so the '@' check and the sort-expression
			' check also surface to the caller wrapped in the ApplicationException from the outer
			' Catch, not as bare exceptions.
			Try 

                ' Collects one condition per parameter; the conditions are only turned into a
                ' WHERE clause after the loop, so an empty parameter array leaves the query
                ' unfiltered and returns the whole table.
                Dim aspParamsList As New System.Collections.Generic.List(Of String)
                Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory]"

				' Each parameter's name, with its '@' removed, is used as the column name. For
				' example, @StoreID becomes the condition [StoreID] = @StoreID, so every name must
				' match a column of AccountReceivableHistory or the query fails at the server.
				For Each spParam As SqlParameter In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					' Only values of type String get LIKE, so the caller puts any % or _ wildcards
					' into the value itself. Numbers, dates and DBNull get "=", and under SQL's
					' usual null rules "= NULL" matches no rows.
					if TypeOf spParam.Value Is string then
						' Trim removes '@' from both ends of the name, not just the front; the
						' parameter placeholder itself keeps its original name so it still binds
						' to the SqlParameter added later.
						aspParamsList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
					Else
						aspParamsList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
					End If
				Next

                ' Example: parameters @StoreID = 3 and @Comment = "%refund%" give WHERE [StoreID]
                ' = @StoreID AND [Comment] LIKE @Comment.
                If aspParamsList.Count > 0 Then strSql &= " WHERE " & Join(aspParamsList.ToArray, " AND ")
                ' The ORDER BY text is concatenated into the SQL rather than bound, so it has to
                ' pass this pattern. It accepts comma-separated column names, bare or in square
                ' brackets, optionally dotted and optionally followed by ASC or DESC. "Date DESC,
                ' [BatchNumber]" passes, while "Amount + 1" is rejected because '+' is not
                ' allowed.
                If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
                ' ORDER BY is appended after the optional WHERE clause, which SQL requires;
                ' reversing these two steps would produce invalid SQL.
                strSql &= " ORDER BY " & strOrderBy

                Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                    scConnection.Open()
                    Using scCommand As New SqlCommand(strSql, scConnection)
                        ' A 15-second command timeout; a slower query raises a SqlException, which
                        ' the outer Catch wraps.
                        scCommand.CommandTimeout = 15

                        ' The caller's SqlParameter objects are attached directly to this command.
                        ' A SqlParameter can belong to only one parameter collection, so each call
                        ' needs fresh parameter objects; passing ones already attached elsewhere
                        ' makes AddRange throw.
                        scCommand.Parameters.AddRange(aspParams)

                        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                            ' The function's return value is created only here, after the
                            ' connection has opened, so any earlier failure leaves nothing partly
                            ' built to return.
                            GetDataSetLikeSort = New clsDsAccountReceivableHistory
                            ' Naming the table "AccountReceivableHistory" makes Fill load the rows
                            ' into that typed table of the dataset; without the name the adapter
                            ' would put them in a new table called "Table".
                            sdaDataAdapter.Fill(GetDataSetLikeSort, "AccountReceivableHistory")
                        End Using
                    End Using
                    scConnection.Close()

                End Using

            Catch saExc As Threading.ThreadAbortException
                ' A thread abort is rethrown unchanged so it is not turned into an
                ' ApplicationException by the general Catch below.
                Throw
            Catch excException As Exception
                ' The inner exception is kept so the original SQL or connection error, including
                ' the '@' and sort-expression failures above, stays available to the caller.
                Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataSet: Error retrieving data from table ""AccountReceivableHistory"": " & excException.Message, excException)
            End Try

		End Function

#End Region

#Region " GetDataSet "
        Friend Shared Function GetDataSet( _
	ByVal intID As integer) As clsDsAccountReceivableHistory

            Try

                Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory] WHERE [ID] = @ID"

                Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                    scConnection.Open()
                    Using scCommand As New SqlCommand(strSql, scConnection)
                        scCommand.CommandTimeout = 15
                        ' AddWithValue infers the SQL type from the Integer argument, so @ID is
                        ' sent as an int.
                        scCommand.Parameters.AddWithValue("@ID", intID)

                        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                            GetDataSet = New clsDsAccountReceivableHistory
                            sdaDataAdapter.Fill(GetDataSet, "AccountReceivableHistory")
                        End Using
                    End Using
                    scConnection.Close()
                End Using

            Catch saExc As Threading.ThreadAbortException
                Throw
            Catch excException As Exception

                Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataSet: Error retrieving data from table ""AccountReceivableHistory"": " & excException.Message, excException)

            End Try

        End Function

#End Region

#Region " GetDataSetSort "
        ''' <summary>
        ''' Same query as GetDataSet(intID) but with a caller-supplied ORDER BY, checked against the
        ''' same pattern as GetDataSetLikeSort before it is put into the SQL.
        ''' </summary>
        Friend Shared Function GetDataSetSort( _
	ByVal strOrderBy As String, _
ByVal intID As integer) As clsDsAccountReceivableHistory

            Try

                ' The check runs before the SQL string is built, so a rejected expression never
                ' reaches the database; it is wrapped by the Catch below like any other error.
                If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
                ' Unlike GetDataSetLikeSort, the WHERE clause here is fixed to the ID, so the
                ' ORDER BY can be attached in the same statement.
                Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory] WHERE [ID] = @ID ORDER BY " & strOrderBy

                Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                    scConnection.Open()
                    Using scCommand As New SqlCommand(strSql, scConnection)
                        scCommand.CommandTimeout = 15
                        scCommand.Parameters.AddWithValue("@ID", intID)

                        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                            GetDataSetSort = New clsDsAccountReceivableHistory
                            sdaDataAdapter.Fill(GetDataSetSort, "AccountReceivableHistory")
                        End Using
                    End Using
                    scConnection.Close()
                End Using

            Catch saExc As Threading.ThreadAbortException
                Throw
            Catch excException As Exception

                Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataSet: Error retrieving data from table ""AccountReceivableHistory"": " & excException.Message, excException)

            End Try

        End Function

#End Region

#End Region

#Region " GetRecord "
        ''' <summary>
        ''' Selects by ID into a new dataset; its query and result are the same as those of
        ''' GetDataSet(intID), and only the error text differs.
        ''' </summary>
        Friend Shared Function GetRecord( _
            ByVal intID As Integer) As clsDsAccountReceivableHistory

            Try

                Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory] WHERE [ID] = @ID"

                Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                    scConnection.Open()
                    Using scCommand As New SqlCommand(strSql, scConnection)
                        scCommand.CommandTimeout = 15
                        scCommand.Parameters.AddWithValue("@ID", intID)

                        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                            GetRecord = New clsDsAccountReceivableHistory
                            sdaDataAdapter.Fill(GetRecord, "AccountReceivableHistory")
                        End Using
                    End Using
                    scConnection.Close()
                End Using

            Catch saExc As Threading.ThreadAbortException
                Throw
            Catch excException As Exception

                Throw New ApplicationException("clsDbAccountReceivableHistory.GetRecord: Error retrieving data from table ""AccountReceivableHistory"": " & excException.Message, excException)

            End Try

        End Function

        Friend Shared Function GetRecord( _
	ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountReceivableHistory

            Try

                Dim aspParamsList As New System.Collections.Generic.List(Of String)
                Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory]"

                For Each spParam As SqlParameter In aspParams
                    ' Names without a leading '@' are rejected up front, because the name is used
                    ' both as the placeholder in the SQL and, after trimming, as the column name.
                    If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                    aspParamsList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                Next

                ' Example: @AccountReceivableID = 12 and @HistoryType = 1 give WHERE
                ' [AccountReceivableID] = @AccountReceivableID AND [HistoryType] = @HistoryType.
                If aspParamsList.Count > 0 Then strSql &= " WHERE " & Join(aspParamsList.ToArray, " AND ")

                Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                    scConnection.Open()
                    Using scCommand As New SqlCommand(strSql, scConnection)
                        scCommand.CommandTimeout = 15

                        ' The same parameter objects that produced the WHERE text are bound here,
                        ' so placeholder names and values always line up.
                        scCommand.Parameters.AddRange(aspParams)

                        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                            GetRecord = New clsDsAccountReceivableHistory
                            sdaDataAdapter.Fill(GetRecord, "AccountReceivableHistory")
                        End Using
                    End Using
                    scConnection.Close()

                End Using

            Catch saExc As Threading.ThreadAbortException
                Throw
            Catch excException As Exception
                Throw New ApplicationException("clsDbAccountReceivableHistory.GetRecord: Error retrieving data from table ""AccountReceivableHistory"": " & excException.Message, excException)
            End Try

        End Function

		''' <summary>
		''' Same filter building as GetDataSetLikeSort, with string values compared by LIKE and all
		''' other values by "=", but with no ORDER BY, so the row order is whatever the server
		''' returns.
		''' </summary>
		Friend Shared Function GetRecordLike( _
			ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountReceivableHistory

			Try 

                Dim aspParamsList As New System.Collections.Generic.List(Of String)
                Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory]"

				For Each spParam As SqlParameter In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					' The operator depends on the runtime type of Value, so a number passed as a
					' string such as "5" is compared with LIKE, not "=".
					if TypeOf spParam.Value Is string then
						aspParamsList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
					Else
						aspParamsList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
					End If
				Next

                If aspParamsList.Count > 0 Then strSql &= " WHERE " & Join(aspParamsList.ToArray, " AND ")

                Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                    scConnection.Open()
                    Using scCommand As New SqlCommand(strSql, scConnection)
                        scCommand.CommandTimeout = 15

                        scCommand.Parameters.AddRange(aspParams)

                        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                            GetRecordLike = New clsDsAccountReceivableHistory
                            sdaDataAdapter.Fill(GetRecordLike, "AccountReceivableHistory")
                        End Using
                    End Using
                    scConnection.Close()

                End Using

            Catch saExc As Threading.ThreadAbortException
                Throw
            Catch excException As Exception
                Throw New ApplicationException("clsDbAccountReceivableHistory.GetRecord: Error retrieving data from table ""AccountReceivableHistory"": " & excException.Message, excException)
            End Try

		End Function

#End Region

#Region " GetDataRow "
        ''' <summary>
        ''' Runs an unfiltered SELECT on the caller's connection and returns only the first row, or
        ''' Nothing when the table is empty. With no ORDER BY, which row comes first is up to the
        ''' server.
        ''' </summary>
        Friend Shared Function GetDataRow( _
            ByVal scConnection As SqlConnection) As clsDbAccountReceivableHistory.clsDrAccountReceivableHistory

            Dim drData As clsDbAccountReceivableHistory.clsDrAccountReceivableHistory = Nothing

            Try

                Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory]"

                ' No connection is opened or closed here. SqlDataAdapter.Fill opens a closed
                ' connection for the fill and closes it afterwards, and leaves an already open one
                ' open, so the caller keeps ownership of the connection's state.
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15

                    Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                        ' Filling the typed table rather than a plain DataTable is what lets the
                        ' first row be cast to clsDrAccountReceivableHistory below.
                        Using dtData As New clsDbAccountReceivableHistory.clsDtAccountReceivableHistory
                            sdaDataAdapter.Fill(dtData)
                            ' Only Rows(0) is kept; any further matching rows are read from the
                            ' database and then dropped.
                            If dtData.Rows.Count > 0 Then drData = CType(dtData.Rows(0), clsDbAccountReceivableHistory.clsDrAccountReceivableHistory)
                        End Using
                    End Using

                End Using

            Catch saExc As Threading.ThreadAbortException
                Throw
            Catch excException As Exception
                Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataRow: Error retrieving data from table ""AccountReceivableHistory"": " & excException.Message, excException)
            End Try

            ' Returned outside the Try, so the result is either a row, Nothing for no match, or an
            ' exception, never a partly filled value.
            Return drData

        End Function

        Friend Shared Function GetDataRow( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDbAccountReceivableHistory.clsDrAccountReceivableHistory

            Dim drData As clsDbAccountReceivableHistory.clsDrAccountReceivableHistory = Nothing

            Try

                Dim aspParamsList As New System.Collections.Generic.List(Of String)
                Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory]"

                For Each spParam As SqlParameter In aspParams
                    If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                    aspParamsList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                Next

                If aspParamsList.Count > 0 Then strSql &= " WHERE " & Join(aspParamsList.ToArray, " AND ")

                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15

                    ' As with the other parameter-array methods, the parameters stay attached to
                    ' this command's collection, so the same SqlParameter instances cannot be
                    ' passed to another call.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                        Using dtData As New clsDbAccountReceivableHistory.clsDtAccountReceivableHistory
                            sdaDataAdapter.Fill(dtData)
                            If dtData.Rows.Count > 0 Then drData = CType(dtData.Rows(0), clsDbAccountReceivableHistory.clsDrAccountReceivableHistory)
                        End Using
                    End Using

                End Using

            Catch saExc As Threading.ThreadAbortException
                Throw
            Catch excException As Exception
                Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataRow: Error retrieving data from table ""AccountReceivableHistory"": " & excException.Message, excException)
            End Try

            Return drData

        End Function

        Friend Shared Function GetDataRowLike( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDbAccountReceivableHistory.clsDrAccountReceivableHistory

            Dim drData As clsDbAccountReceivableHistory.clsDrAccountReceivableHistory = Nothing

            Try 

                Dim aspParamsList As New System.Collections.Generic.List(Of String)
                Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory]"

				For Each spParam As SqlParameter In aspParams
					If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
					' The LIKE-or-equals choice is made per parameter, so one call can mix a
					' pattern on a text column with exact matches on numeric columns.
					if TypeOf spParam.Value Is string then
						aspParamsList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
					Else
						aspParamsList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
					End If
				Next

                If aspParamsList.Count > 0 Then strSql &= " WHERE " & Join(aspParamsList.ToArray, " AND ")

                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15

                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                        Using dtData As New clsDbAccountReceivableHistory.clsDtAccountReceivableHistory
                            sdaDataAdapter.Fill(dtData)
                            If dtData.Rows.Count > 0 Then drData = CType(dtData.Rows(0), clsDbAccountReceivableHistory.clsDrAccountReceivableHistory)
                        End Using
                    End Using

                End Using

            Catch saExc As Threading.ThreadAbortException
                Throw
            Catch excException As Exception
                Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataRow: Error retrieving data from table ""AccountReceivableHistory"": " & excException.Message, excException)
            End Try

            Return drData

        End Function

        ''' <summary>
        ''' Looks up a row by ID on the caller's connection and returns the first match, or Nothing
        ''' when no row has that ID.
        ''' </summary>
        Friend Shared Function GetDataRow( _
                    ByVal scConnection As SqlConnection, _
                    ByVal intID As Integer) As clsDbAccountReceivableHistory.clsDrAccountReceivableHistory

            Dim drData As clsDbAccountReceivableHistory.clsDrAccountReceivableHistory = Nothing

            Try

                Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory] WHERE [ID] = @ID"

                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' Binding the ID as a parameter keeps the SQL text the same for every ID
                    ' value.
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                        Using dtData As New clsDbAccountReceivableHistory.clsDtAccountReceivableHistory
                            sdaDataAdapter.Fill(dtData)
                            If dtData.Rows.Count > 0 Then drData = CType(dtData.Rows(0), clsDbAccountReceivableHistory.clsDrAccountReceivableHistory)
                        End Using
                    End Using

                End Using

            Catch saExc As Threading.ThreadAbortException
                Throw
            Catch excException As Exception
                Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataRow: Error retrieving data from table ""AccountReceivableHistory"": " & excException.Message, excException)
            End Try

            Return drData

        End Function

#End Region

#Region " GetDataTable "

        ''' <summary>
        ''' Loads the whole table, unfiltered and unsorted, through the caller's connection and
        ''' returns it as a typed table; an empty table comes back as a typed table with zero rows,
        ''' not Nothing.
        ''' </summary>
        Friend Shared Function GetDataTable( _
            ByVal scConnection As SqlConnection) As clsDbAccountReceivableHistory.clsDtAccountReceivableHistory

            Try

                Dim strSql As String = "SELECT [ID], [StoreID], [AccountReceivableID], [BatchNumber], [Amount], [PaymentID], [Comment], [CashierID], [Date], [DBTimeStamp], [HistoryType], [TransferArID], [ReasonCodeID], [RemoteStoreID], [RemotePaymentID], [MRSUploaded] FROM [AccountReceivableHistory]"

                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15

                    Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                        ' Declared without Using because it is the return value; the command and
                        ' adapter are disposed when the Return leaves their Using blocks, but the
                        ' table is not.
                        Dim dtData As New clsDbAccountReceivableHistory.clsDtAccountReceivableHistory
                        sdaDataAdapter.Fill(dtData)
                        ' Returning from inside the Using blocks still runs their disposal before
                        ' control reaches the caller.
                        Return dtData
                    End Using

                End Using

            Catch saExc As Threading.ThreadAbortException
                Throw
            Catch excException As Exception
                ' Any failure, including a closed or broken caller connection, arrives as an
                ' ApplicationException naming GetDataTable, with the original exception as its
                ' inner exception.
                Throw New ApplicationException("clsDbAccountReceivableHistory.GetDataTable: Error retrieving data from table ""AccountReceivableHistory"": " & excException.Message, excException)
            End Try

        End Function

#End Region

End Class
