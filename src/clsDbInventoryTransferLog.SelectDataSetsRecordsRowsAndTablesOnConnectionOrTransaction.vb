' Reads rows of the InventoryTransferLog table into typed ADO.NET containers: a typed dataset, a
' typed data table, or a single typed row. Each method builds one SELECT over the same fifteen
' columns and may add a WHERE clause, built from an ID or from caller-supplied SqlParameters, and
' an ORDER BY taken from caller text. It then runs the query through a SqlDataAdapter with a
' 15-second timeout and returns the filled result. Methods that take a SqlTransaction bind the
' command to it so the read happens inside the caller's open transaction. Any failure other than a
' thread abort is rethrown as an ApplicationException whose message names the table and which
' keeps the original as its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbInventoryTransferLog

#Region " Public GetDataSet* Methods "
    ''' <exclude />
    Friend Shared Function GetDataSetLikeSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsInventoryTransferLog
        ' Returns a dataset filtered by any number of named parameters and sorted by strOrderBy.
        ' The filter comes from the parameters themselves: each parameter name, minus its '@',
        ' becomes the column it is compared against, so the names must match columns of the table.
        Try
            ' build where statement
            Dim lststrWhere As New List(Of String)
            ' Each parameter adds one condition, and the conditions are joined with AND. With no
            ' parameters the loop adds nothing and the query returns the whole table.
            For Each spParam As SqlParameter In aspParams
                ' The same name is written into the SQL both as the placeholder and, stripped, as
                ' the column. Requiring the leading '@' keeps the placeholder in the text
                ' identical to the parameter name sent with the command.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This exception is raised inside the Try, so the generic Catch below wraps it
                    ' again; callers see the outer "Error retrieving data" message with this text
                    ' appended, and this exception as InnerException.
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. " & _
                     "Parameter: " & spParam.ParameterName _
                    )
                End If

                ' The choice depends on the runtime type of Value, not on the parameter's
                ' SqlDbType. String values use LIKE so the caller can put % or _ wildcards in the
                ' value: "@BatchNumber" = "B12%" matches every batch starting with B12. No
                ' wildcards are added here.
                If TypeOf spParam.Value Is String Then
                    ' Trim removes '@' from both ends of the name, so "@StoreID" becomes the
                    ' bracketed column [StoreID] and the condition reads "[StoreID] LIKE
                    ' @StoreID".
                    lststrWhere.Add( _
                     "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                     spParam.ParameterName _
                    )
                Else
                    ' Numbers, dates and every other non-string value use equality. A DBNull value
                    ' also lands here, and "= NULL" matches no row under the standard SQL null
                    ' rules.
                    lststrWhere.Add( _
                     "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                     spParam.ParameterName _
                    )
                End If
            Next

            ' build sql statement
            Dim strSQL As String = "" & _
             "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransf" & _
             "erred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCo" & _
             "deID], [CashierID], [Type], [ReferenceEntryID], [Cost], [B" & _
             "atchNumber], [ComputedQuantity] FROM [InventoryTransferLo" & _
             "g]"

            ' WHERE is appended only when at least one condition exists, because a bare WHERE
            ' would be a syntax error.
            If lststrWhere.Count > 0 Then
                ' Example: "@StoreID" = 3 and "@BatchNumber" = "B%" yield " WHERE [StoreID] =
                ' @StoreID AND [BatchNumber] LIKE @BatchNumber".
                strSQL &= " WHERE " & _
                 Join(lststrWhere.ToArray, " AND ")
            End If

            ' strOrderBy is inserted as raw SQL text, not as a parameter, so it must already be a
            ' valid sort list such as "[DateTransferred] DESC, [ID]". An empty string leaves a
            ' bare ORDER BY, which the server rejects; that error surfaces as the wrapped
            ' ApplicationException below.
            strSQL &= " ORDER BY " & strOrderBy

            ' build SqlCommand object
            Using cmdToExecute As New SqlCommand(strSQL, scConnection)
                ' set the command object timeout
                cmdToExecute.CommandTimeout = 15

                ' add parameters to command
                cmdToExecute.Parameters.AddRange(aspParams)

                ' execute command
                Using adptAdapter As New SqlDataAdapter(cmdToExecute)
                    ' build dataset
                    Dim dsDataSet As New clsDsInventoryTransferLog
                    ' Fill opens the connection if it is closed and closes it again afterward, but
                    ' it leaves an already open connection open. Passing the name
                    ' "InventoryTransferLog" puts the rows into the dataset's table of that name.
                    adptAdapter.Fill(dsDataSet, "InventoryTransferLog")

                    ' all done
                    Return dsDataSet
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' importent, do not remove
            Throw
        Catch ex As Exception
            ' The prefix reads GetDataSet, which this method shares with the other dataset
            ' methods, so the message text alone does not tell which overload failed;
            ' InnerException holds the original error.
            Throw New ApplicationException( _
             "clsDbInventoryTransferLog.GetDataSet: Error retrieving da" & _
             "ta from table ""InventoryTransferLog"": " & ex.Message, ex _
            )
        End Try
    End Function

    ''' <exclude />
    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer _
    ) As clsDsInventoryTransferLog
        ' Fetches the rows whose ID equals intID into a new typed dataset. An ID with no match
        ' returns a dataset with an empty table rather than Nothing.
        Try
            ' build sql statement
            Dim strSQL As String = "" & _
             "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransf" & _
             "erred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCo" & _
             "deID], [CashierID], [Type], [ReferenceEntryID], [Cost], [B" & _
             "atchNumber], [ComputedQuantity] FROM [InventoryTransferLo" & _
             "g] " & _
             "WHERE [ID] = @ID"

            ' build SqlCommand object
            Using cmdToExecute As New SqlCommand(strSQL, scConnection)
                ' set the command object timeout
                cmdToExecute.CommandTimeout = 15

                ' add parameters to command
                cmdToExecute.Parameters.AddWithValue("@ID", intID)

                ' execute command
                Using adptAdapter As New SqlDataAdapter(cmdToExecute)
                    ' build dataset
                    Dim dsDataSet As New clsDsInventoryTransferLog
                    ' Zero matching rows is not an error; the table is simply left empty.
                    adptAdapter.Fill(dsDataSet, "InventoryTransferLog")

                    ' all done
                    Return dsDataSet
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' importent, do not remove
            Throw
        Catch ex As Exception
            ' ThreadAbortException was rethrown above unchanged. Every other failure, including
            ' connection and timeout errors, arrives here and is wrapped.
            Throw New ApplicationException( _
             "clsDbInventoryTransferLog.GetDataSet: Error retrieving da" & _
             "ta from table ""InventoryTransferLog"": " & ex.Message, ex _
            )
        End Try
    End Function

#Region " With Sort "
    ''' <exclude />
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer _
    ) As clsDsInventoryTransferLog
        ' Runs the same ID lookup as GetDataSet with a caller-supplied sort appended after the
        ' WHERE clause; the same raw-text rule for strOrderBy applies here.
        Try
            ' build sql statement
            Dim strSQL As String = "" & _
             "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransf" & _
             "erred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCo" & _
             "deID], [CashierID], [Type], [ReferenceEntryID], [Cost], [B" & _
             "atchNumber], [ComputedQuantity] FROM [InventoryTransferLo" & _
             "g] " & _
             "WHERE [ID] = @ID " & _
             "ORDER BY " & strOrderBy

            ' build SqlCommand object
            Using cmdToExecute As New SqlCommand(strSQL, scConnection)
                ' set the command object timeout
                cmdToExecute.CommandTimeout = 15

                ' add parameters to command
                cmdToExecute.Parameters.AddWithValue("@ID", intID)

                ' execute command
                Using adptAdapter As New SqlDataAdapter(cmdToExecute)
                    ' build dataset
                    Dim dsDataSet As New clsDsInventoryTransferLog
                    ' The sort order given in strOrderBy is the order in which the rows appear in
                    ' the dataset table.
                    adptAdapter.Fill(dsDataSet, "InventoryTransferLog")

                    ' all done
                    Return dsDataSet
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' importent, do not remove
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbInventoryTransferLog.GetDataSet: Error retrieving da" & _
             "ta from table ""InventoryTransferLog"": " & ex.Message, ex _
            )
        End Try
    End Function
#End Region

    ''' <exclude />
    Friend Shared Function GetRecord( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer _
    ) As clsDsInventoryTransferLog
        ' Runs the same statement and parameter as the ID overload of GetDataSet and returns the
        ' same kind of typed dataset; only the prefix of the error message differs.
        Try
            ' build sql statement
            Dim strSQL As String = "" & _
             "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransf" & _
             "erred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCo" & _
             "deID], [CashierID], [Type], [ReferenceEntryID], [Cost], [B" & _
             "atchNumber], [ComputedQuantity] FROM [InventoryTransferLo" & _
             "g] " & _
             "WHERE [ID] = @ID"

            ' build SqlCommand object
            Using cmdToExecute As New SqlCommand(strSQL, scConnection)
                ' set the command object timeout
                cmdToExecute.CommandTimeout = 15

                ' add parameters to command
                cmdToExecute.Parameters.AddWithValue("@ID", intID)

                ' execute command
                Using adptAdapter As New SqlDataAdapter(cmdToExecute)
                    ' build dataset
                    Dim dsDataSet As New clsDsInventoryTransferLog
                    ' Like GetDataSet, this returns an empty table, not Nothing, when no row has
                    ' the given ID.
                    adptAdapter.Fill(dsDataSet, "InventoryTransferLog")

                    ' all done
                    Return dsDataSet
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' importent, do not remove
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbInventoryTransferLog.GetRecord: Error retrieving da" & _
             "ta from table ""InventoryTransferLog"": " & ex.Message, ex _
            )
        End Try
    End Function


    ''' <summary>
    ''' Exact-match lookup: unlike GetRecordLike, every parameter, strings included, is compared
    ''' with '='. A value such as "B%" therefore matches only that literal text.
    ''' </summary>
    Friend Shared Function GetRecord( _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsInventoryTransferLog
        Try
            ' build where statement
            Dim lststrWhere As New List(Of String)
            ' Each parameter becomes "[Column] = @Column". With an empty ParamArray no condition
            ' is built and the whole table is returned.
            For Each spParam As SqlParameter In aspParams
                ' Same '@' requirement as the LIKE variants; a failure here is wrapped by the
                ' outer Catch.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. " & _
                     "Parameter: " & spParam.ParameterName _
                    )
                End If

                ' Example: "@ItemID" = 42 gives "[ItemID] = @ItemID".
                lststrWhere.Add( _
                 "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                 spParam.ParameterName _
                )
            Next

            ' build sql statement
            Dim strSQL As String = "" & _
             "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransf" & _
             "erred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCo" & _
             "deID], [CashierID], [Type], [ReferenceEntryID], [Cost], [B" & _
             "atchNumber], [ComputedQuantity] FROM [InventoryTransferLo" & _
             "g]"

            ' Only non-empty condition lists produce a WHERE clause.
            If lststrWhere.Count > 0 Then
                ' Multiple parameters narrow the result, since all conditions must hold at once.
                strSQL &= " WHERE " & _
                 Join(lststrWhere.ToArray, " AND ")
            End If

            ' build SqlCommand object
            Using cmdToExecute As New SqlCommand(strSQL, scConnection)
                ' set the command object timeout
                cmdToExecute.CommandTimeout = 15

                ' add parameters to command
                cmdToExecute.Parameters.AddRange(aspParams)

                ' execute command
                Using adptAdapter As New SqlDataAdapter(cmdToExecute)
                    ' build dataset
                    Dim dsDataSet As New clsDsInventoryTransferLog
                    adptAdapter.Fill(dsDataSet, "InventoryTransferLog")

                    ' all done
                    Return dsDataSet
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' importent, do not remove
            Throw
        Catch ex As Exception
            ' The prefix reads GetRecord, which this method shares with the other GetRecord
            ' methods.
            Throw New ApplicationException( _
             "clsDbInventoryTransferLog.GetRecord: Error retrieving da" & _
             "ta from table ""InventoryTransferLog"": " & ex.Message, ex _
            )
        End Try
    End Function


    ''' <summary>
    ''' Same filter rules as GetDataSetLikeSort (LIKE for string values, '=' otherwise) but with no
    ''' ORDER BY, so rows come back in whatever order the server produces.
    ''' </summary>
    Friend Shared Function GetRecordLike( _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsInventoryTransferLog
        Try
            ' build where statement
            Dim lststrWhere As New List(Of String)
            ' An empty ParamArray leaves the list empty and returns every row of the table.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. " & _
                     "Parameter: " & spParam.ParameterName _
                    )
                End If

                ' A parameter declared as a text type but holding DBNull is not a String at run
                ' time, so it gets '=' instead of LIKE.
                If TypeOf spParam.Value Is String Then
                    ' Example: "@BatchNumber" = "%7" gives "[BatchNumber] LIKE @BatchNumber" and
                    ' matches batch numbers ending in 7.
                    lststrWhere.Add( _
                     "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                     spParam.ParameterName _
                    )
                Else
                    lststrWhere.Add( _
                     "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                     spParam.ParameterName _
                    )
                End If
            Next

            ' build sql statement
            Dim strSQL As String = "" & _
             "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransf" & _
             "erred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCo" & _
             "deID], [CashierID], [Type], [ReferenceEntryID], [Cost], [B" & _
             "atchNumber], [ComputedQuantity] FROM [InventoryTransferLo" & _
             "g]"

            ' Conditions are joined with AND only when the loop produced at least one.
            If lststrWhere.Count > 0 Then
                strSQL &= " WHERE " & _
                 Join(lststrWhere.ToArray, " AND ")
            End If

            ' build SqlCommand object
            Using cmdToExecute As New SqlCommand(strSQL, scConnection)
                ' set the command object timeout
                cmdToExecute.CommandTimeout = 15

                ' add parameters to command
                cmdToExecute.Parameters.AddRange(aspParams)

                ' execute command
                Using adptAdapter As New SqlDataAdapter(cmdToExecute)
                    ' build dataset
                    Dim dsDataSet As New clsDsInventoryTransferLog
                    adptAdapter.Fill(dsDataSet, "InventoryTransferLog")

                    ' all done
                    Return dsDataSet
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' importent, do not remove
            Throw
        Catch ex As Exception
            ' The prefix reads GetRecord even though this is the LIKE variant.
            Throw New ApplicationException( _
             "clsDbInventoryTransferLog.GetRecord: Error retrieving da" & _
             "ta from table ""InventoryTransferLog"": " & ex.Message, ex _
            )
        End Try
    End Function
#End Region

#Region " Public GetDataRow* Methods "
    ''' <exclude />
    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction _
    ) As clsDbInventoryTransferLog.clsDrInventoryTransferLog
        ' Stays Nothing unless the query returns at least one row, so callers must check for
        ' Nothing before using the result.
        Dim drReturn As clsDbInventoryTransferLog.clsDrInventoryTransferLog = Nothing

        ' Reads the whole table inside stTransaction and keeps only the first row. With no WHERE
        ' and no ORDER BY, which row comes first is decided by the server. Binding the command to
        ' the transaction is required when the connection has a pending local transaction, because
        ' SqlClient rejects commands on such a connection that do not carry it.
        Try
            ' build sql statement
            Dim strSQL As String = "" & _
             "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransf" & _
             "erred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCo" & _
             "deID], [CashierID], [Type], [ReferenceEntryID], [Cost], [B" & _
             "atchNumber], [ComputedQuantity] FROM [InventoryTransferLo" & _
             "g]"

            ' build SqlCommand object
            Using cmdToExecute As New SqlCommand( _
             strSQL, scConnection, stTransaction _
            )
                ' set the command object timeout
                cmdToExecute.CommandTimeout = 15

                ' execute command
                Using adptAdapter As New SqlDataAdapter(cmdToExecute)
                    ' The typed table creates typed rows as it is filled. Rows(0) is declared as
                    ' DataRow, and its assignment to the typed row variable below relies on the
                    ' row really being of that typed class.
                    Using dtDataTable As New clsDbInventoryTransferLog.clsDtInventoryTransferLog
                        adptAdapter.Fill(dtDataTable)

                        ' With zero rows drReturn stays Nothing; every row after the first is
                        ' discarded.
                        If dtDataTable.Rows.Count > 0 Then
                            drReturn = dtDataTable.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' importent, do not remove
            Throw
        Catch ex As Exception
            ' Any error, including a transaction that no longer belongs to this connection, is
            ' wrapped here with the GetDataRow prefix.
            Throw New ApplicationException( _
             "clsDbInventoryTransferLog.GetDataRow: Error retrieving da" & _
             "ta from table ""InventoryTransferLog"": " & ex.Message, ex _
            )
        End Try

        ' all done
        Return drReturn
    End Function


    ''' <exclude />
    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDbInventoryTransferLog.clsDrInventoryTransferLog
        Dim drReturn As clsDbInventoryTransferLog.clsDrInventoryTransferLog = Nothing

        ' Finds the first row that matches every parameter exactly, inside stTransaction. Passing
        ' no parameters gives the same result as the unfiltered overload above.
        Try
            ' build where statement
            Dim lststrWhere As New List(Of String)
            ' Each parameter adds one "[Column] = @Column" condition; strings are compared
            ' exactly, not with LIKE.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. " & _
                     "Parameter: " & spParam.ParameterName _
                    )
                End If

                ' Example: "@CashierID" = 5 and "@StoreID" = 2 together give "[CashierID] =
                ' @CashierID AND [StoreID] = @StoreID".
                lststrWhere.Add( _
                 "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                 spParam.ParameterName _
                )
            Next

            ' build sql statement
            Dim strSQL As String = "" & _
             "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransf" & _
             "erred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCo" & _
             "deID], [CashierID], [Type], [ReferenceEntryID], [Cost], [B" & _
             "atchNumber], [ComputedQuantity] FROM [InventoryTransferLo" & _
             "g]"

            ' An empty condition list skips the WHERE clause.
            If lststrWhere.Count > 0 Then
                strSQL &= " WHERE " & _
                 Join(lststrWhere.ToArray, " AND ")
            End If

            ' build SqlCommand object
            Using cmdToExecute As New SqlCommand( _
             strSQL, scConnection, stTransaction _
            )
                ' set the command object timeout
                cmdToExecute.CommandTimeout = 15

                ' add parameters to command
                cmdToExecute.Parameters.AddRange(aspParams)

                ' execute command
                Using adptAdapter As New SqlDataAdapter(cmdToExecute)
                    Using dtDataTable As New clsDbInventoryTransferLog.clsDtInventoryTransferLog
                        adptAdapter.Fill(dtDataTable)

                        ' When several rows match, only the first one the server returns is kept;
                        ' without an ORDER BY that choice is not fixed.
                        If dtDataTable.Rows.Count > 0 Then
                            drReturn = dtDataTable.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' importent, do not remove
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbInventoryTransferLog.GetDataRow: Error retrieving da" & _
             "ta from table ""InventoryTransferLog"": " & ex.Message, ex _
            )
        End Try

        ' all done
        Return drReturn
    End Function


    ''' <summary>
    ''' Single-row counterpart of GetRecordLike: string values match by LIKE, all other values by
    ''' '=', and only the first row of the result is returned, or Nothing if no row matches.
    ''' </summary>
    Friend Shared Function GetDataRowLike( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDbInventoryTransferLog.clsDrInventoryTransferLog
        Dim drReturn As clsDbInventoryTransferLog.clsDrInventoryTransferLog = Nothing

        Try
            ' build where statement
            Dim lststrWhere As New List(Of String)
            ' Same condition building as GetDataSetLikeSort: the parameter name gives the column
            ' and the runtime type of the value decides between LIKE and '='.
            For Each spParam As SqlParameter In aspParams
                ' A name without '@' stops the method before any SQL runs; the outer Catch wraps
                ' the error.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. " & _
                     "Parameter: " & spParam.ParameterName _
                    )
                End If

                ' Example: "@BatchNumber" = "B%" gives "[BatchNumber] LIKE @BatchNumber", and a
                ' wildcard pattern can match many rows, of which only one is returned.
                If TypeOf spParam.Value Is String Then
                    lststrWhere.Add( _
                     "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                     spParam.ParameterName _
                    )
                Else
                    lststrWhere.Add( _
                     "[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                     spParam.ParameterName _
                    )
                End If
            Next

            ' build sql statement
            Dim strSQL As String = "" & _
             "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransf" & _
             "erred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCo" & _
             "deID], [CashierID], [Type], [ReferenceEntryID], [Cost], [B" & _
             "atchNumber], [ComputedQuantity] FROM [InventoryTransferLo" & _
             "g]"

            ' With no parameters the query is unfiltered, and the first row of the whole table is
            ' returned.
            If lststrWhere.Count > 0 Then
                strSQL &= " WHERE " & _
                 Join(lststrWhere.ToArray, " AND ")
            End If

            ' build SqlCommand object
            Using cmdToExecute As New SqlCommand( _
             strSQL, scConnection, stTransaction _
            )
                ' set the command object timeout
                cmdToExecute.CommandTimeout = 15

                ' add parameters to command
                cmdToExecute.Parameters.AddRange(aspParams)

                ' execute command
                Using adptAdapter As New SqlDataAdapter(cmdToExecute)
                    Using dtDataTable As New clsDbInventoryTransferLog.clsDtInventoryTransferLog
                        adptAdapter.Fill(dtDataTable)

                        ' Zero rows leaves drReturn as Nothing instead of raising an error.
                        If dtDataTable.Rows.Count > 0 Then
                            drReturn = dtDataTable.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' importent, do not remove
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbInventoryTransferLog.GetDataRow: Error retrieving da" & _
             "ta from table ""InventoryTransferLog"": " & ex.Message, ex _
            )
        End Try

        ' all done
        Return drReturn
    End Function

#Region " With Key "
    ''' <exclude />
    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer _
    ) As clsDbInventoryTransferLog.clsDrInventoryTransferLog
        ' Holds the result for the key lookup; it remains Nothing when intID is not found.
        Dim drReturn As clsDbInventoryTransferLog.clsDrInventoryTransferLog = Nothing

        ' Looks up the row for intID inside stTransaction, so a row inserted or changed earlier in
        ' the same transaction is visible to this read.
        Try
            ' build sql statement
            Dim strSQL As String = "" & _
             "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransf" & _
             "erred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCo" & _
             "deID], [CashierID], [Type], [ReferenceEntryID], [Cost], [B" & _
             "atchNumber], [ComputedQuantity] FROM [InventoryTransferLo" & _
             "g] " & _
             "WHERE [ID] = @ID"

            ' build SqlCommand object
            Using cmdToExecute As New SqlCommand( _
             strSQL, scConnection, stTransaction _
            )
                ' set the command object timeout
                cmdToExecute.CommandTimeout = 15

                ' add parameters to command
                cmdToExecute.Parameters.AddWithValue("@ID", intID)

                ' execute command
                Using adptAdapter As New SqlDataAdapter(cmdToExecute)
                    Using dtDataTable As New clsDbInventoryTransferLog.clsDtInventoryTransferLog
                        adptAdapter.Fill(dtDataTable)

                        ' At most the first matching row is returned; any further rows with the
                        ' same ID would be ignored.
                        If dtDataTable.Rows.Count > 0 Then
                            drReturn = dtDataTable.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' importent, do not remove
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbInventoryTransferLog.GetDataRow: Error retrieving da" & _
             "ta from table ""InventoryTransferLog"": " & ex.Message, ex _
            )
        End Try

        ' all done
        Return drReturn
    End Function
#End Region

#End Region

#Region " Public GetDataTable* Methods "
    ''' <exclude />
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction _
    ) As clsDbInventoryTransferLog.clsDtInventoryTransferLog
        ' Reads the whole table, unfiltered and unsorted, inside stTransaction. An empty table
        ' gives an empty typed table, never Nothing.
        Try
            ' build sql statement
            Dim strSQL As String = "" & _
             "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransf" & _
             "erred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCo" & _
             "deID], [CashierID], [Type], [ReferenceEntryID], [Cost], [B" & _
             "atchNumber], [ComputedQuantity] FROM [InventoryTransferLo" & _
             "g]"

            ' build SqlCommand object
            Using cmdToExecute As New SqlCommand( _
             strSQL, scConnection, stTransaction _
            )
                ' set the command object timeout
                cmdToExecute.CommandTimeout = 15

                ' execute command
                Using adptAdapter As New SqlDataAdapter(cmdToExecute)
                    ' build datatable
                    Dim dtDataTable As New clsDbInventoryTransferLog.clsDtInventoryTransferLog
                    ' The same Fill rules apply: a closed connection is opened and closed again,
                    ' and an open one is left open.
                    adptAdapter.Fill(dtDataTable)

                    ' all done
                    Return dtDataTable
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' importent, do not remove
            Throw
        Catch ex As Exception
            ' The prefix reads GetDataTable; the original error is kept as InnerException.
            Throw New ApplicationException( _
             "clsDbInventoryTransferLog.GetDataTable: Error retrieving d" & _
             "ata from table ""InventoryTransferLog"": " & ex.Message, ex _
            )
        End Try
    End Function


#Region " With Sort "
    ''' <exclude />
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction _
    ) As clsDbInventoryTransferLog.clsDtInventoryTransferLog
        ' Reads the whole table sorted by strOrderBy, which is appended after ORDER BY as raw SQL
        ' text and must be a valid, non-empty sort list.
        Try
            ' build sql statement
            Dim strSQL As String = "" & _
             "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransf" & _
             "erred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCo" & _
             "deID], [CashierID], [Type], [ReferenceEntryID], [Cost], [B" & _
             "atchNumber], [ComputedQuantity] FROM [InventoryTransferLo" & _
             "g] ORDER BY " & strOrderBy

            ' build SqlCommand object
            Using cmdToExecute As New SqlCommand( _
             strSQL, scConnection, stTransaction _
            )
                ' set the command object timeout
                cmdToExecute.CommandTimeout = 15

                ' execute command
                Using adptAdapter As New SqlDataAdapter(cmdToExecute)
                    ' build datatable
                    Dim dtDataTable As New clsDbInventoryTransferLog.clsDtInventoryTransferLog
                    ' Rows enter the typed table in the order given by strOrderBy.
                    adptAdapter.Fill(dtDataTable)

                    ' all done
                    Return dtDataTable
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' importent, do not remove
            Throw
        Catch ex As Exception
            ' The sorted and unsorted table methods share the GetDataTable prefix in their error
            ' messages.
            Throw New ApplicationException( _
             "clsDbInventoryTransferLog.GetDataTable: Error retrieving d" & _
             "ata from table ""InventoryTransferLog"": " & ex.Message, ex _
            )
        End Try
    End Function
#End Region

#End Region

End Class
