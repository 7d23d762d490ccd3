' Reads and writes rows of the PoleDisplayMessage table through shared methods that build
' parameterized SQL text. The Update overloads run on a connection the caller supplies, optionally
' enlisted in the caller's transaction. They either set every column or only the columns named by
' the parameters passed. The reads open their own connection from Settings.RmsConnectionString,
' fill a clsDtPoleDisplayMessage, and return either the whole table or its first row. Where
' methods take SqlParameter arrays, column names come from parameter names with the '@' stripped,
' and every failure except a thread abort is rewrapped in an ApplicationException with the
' original as inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPoleDisplayMessage

    ''' <summary>
    ''' Writes all twelve data columns of the row whose ID is intID, on a connection that must
    ''' already be open because nothing here opens it. No transaction is attached, so SqlClient
    ''' refuses this command if scConnection has a pending local transaction; use the stTransaction
    ''' overload in that case.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, _
     ByVal intID As Integer, ByVal strDescription As String, _
     ByVal strMessageLine1 As String, ByVal shtEffectLine1 As Short, _
     ByVal shtUpdateRateLine1 As Short, ByVal blnDateAndTimeLine1 As Boolean, _
     ByVal shtScrollChangeSizeLine1 As Short, ByVal strMessageLine2 As String, _
     ByVal shtEffectLine2 As Short, ByVal shtUpdateRateLine2 As Short, _
     ByVal blnDateAndTimeLine2 As Boolean, ByVal shtScrollChangeSizeLine2 As Short, _
     ByVal intStoreID As Integer)
        'update a record in table "PoleDisplayMessage"
        Try
            Dim strUpdate As String
            ' Every column except ID and DBTimeStamp is overwritten, so the caller must pass
            ' current values even for fields it does not mean to change.
            strUpdate = _
             "UPDATE [PoleDisplayMessage] SET " & _
             "[Description] = @Description, " & _
             "[MessageLine1] = @MessageLine1, " & _
             "[EffectLine1] = @EffectLine1, " & _
             "[UpdateRateLine1] = @UpdateRateLine1, " & _
             "[DateAndTimeLine1] = @DateAndTimeLine1, " & _
             "[ScrollChangeSizeLine1] = @ScrollChangeSizeLine1, " & _
             "[MessageLine2] = @MessageLine2, " & _
             "[EffectLine2] = @EffectLine2, " & _
             "[UpdateRateLine2] = @UpdateRateLine2, " & _
             "[DateAndTimeLine2] = @DateAndTimeLine2, " & _
             "[ScrollChangeSizeLine2] = @ScrollChangeSizeLine2, " & _
             "[StoreID] = @StoreID " & _
             "WHERE [ID] = @ID"
            Using cmdUpdate As New SqlCommand(strUpdate, scConnection)
                ' Allows 15 seconds for the statement; a timeout raises a SqlException that the
                ' catch below rewraps.
                cmdUpdate.CommandTimeout = 15
                ' SqlClient binds parameters by name, so the order they are added in need not
                ' match their order in the SET list.
                cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdUpdate.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdUpdate.Parameters.Add("@MessageLine1", SqlDbType.NVarChar).Value = strMessageLine1
                cmdUpdate.Parameters.Add("@EffectLine1", SqlDbType.SmallInt).Value = shtEffectLine1
                cmdUpdate.Parameters.Add("@UpdateRateLine1", SqlDbType.SmallInt).Value = shtUpdateRateLine1
                cmdUpdate.Parameters.Add("@DateAndTimeLine1", SqlDbType.Bit).Value = blnDateAndTimeLine1
                cmdUpdate.Parameters.Add("@ScrollChangeSizeLine1", SqlDbType.SmallInt).Value = shtScrollChangeSizeLine1
                cmdUpdate.Parameters.Add("@MessageLine2", SqlDbType.NVarChar).Value = strMessageLine2
                cmdUpdate.Parameters.Add("@EffectLine2", SqlDbType.SmallInt).Value = shtEffectLine2
                cmdUpdate.Parameters.Add("@UpdateRateLine2", SqlDbType.SmallInt).Value = shtUpdateRateLine2
                cmdUpdate.Parameters.Add("@DateAndTimeLine2", SqlDbType.Bit).Value = blnDateAndTimeLine2
                cmdUpdate.Parameters.Add("@ScrollChangeSizeLine2", SqlDbType.SmallInt).Value = shtScrollChangeSizeLine2
                cmdUpdate.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                ' The affected-row count is discarded, so an intID with no matching row completes
                ' without any error or signal.
                cmdUpdate.ExecuteNonQuery()
            End Using
        Catch xc As Threading.ThreadAbortException
            ' Rethrowing keeps a thread abort out of the ApplicationException wrapping below, so
            ' callers still see the abort as itself.
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException; ex.Message is copied in so the
            ' outer message alone shows the SqlClient error text.
            Throw New ApplicationException( _
             "clsDbPoleDisplayMessage.Update: Error updating " & _
             "record in table ""PoleDisplayMessage"": " & ex.Message, ex)
        End Try
    End Sub

    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, _
     ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        'update a record in table "PoleDisplayMessage"
        'aspParams contains pairs of column name and patameter value
        Dim lstUpdate As New List(Of String)
        Try
            For Each spParam As SqlParameter In aspParams
                ' The name is used both as the SQL variable and, after stripping, as the column. A
                ' name without '@' would leave the variable unreferenced, so it is rejected before
                ' any SQL is built; the rejection is itself rewrapped by the catch below.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                ' TrimStart removes every leading '@', so "@MessageLine2" becomes the bracketed
                ' column MessageLine2. Brackets let column names be quoted, but the name text
                ' still goes straight into the statement.
                lstUpdate.Add("[" & spParam.ParameterName.TrimStart("@"c) & _
                 "] = " & spParam.ParameterName)
            Next
            ' With no parameters the Join yields an empty string.
            Dim strUpdate As String = _
             "UPDATE [PoleDisplayMessage] SET " & _
             String.Join(", ", lstUpdate.ToArray) & _
             " WHERE [ID] = @ID"
            Using cmdUpdate As New SqlCommand(strUpdate, scConnection)
                cmdUpdate.CommandTimeout = 15
                cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' AddRange attaches the caller's own SqlParameter objects rather than copies.
                ' SqlClient lets a parameter belong to only one collection at a time, so build
                ' fresh parameters for each call.
                cmdUpdate.Parameters.AddRange(aspParams)
                cmdUpdate.ExecuteNonQuery()
            End Using
        Catch xc As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbPoleDisplayMessage.Update: Error updating " & _
             "record in table ""PoleDisplayMessage"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the same twelve columns as the first overload, but the command is enlisted in
    ''' stTransaction. The write becomes part of the caller's unit of work, and commit or rollback
    ''' is left entirely to the caller.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer, ByVal strDescription As String, _
     ByVal strMessageLine1 As String, ByVal shtEffectLine1 As Short, _
     ByVal shtUpdateRateLine1 As Short, ByVal blnDateAndTimeLine1 As Boolean, _
     ByVal shtScrollChangeSizeLine1 As Short, ByVal strMessageLine2 As String, _
     ByVal shtEffectLine2 As Short, ByVal shtUpdateRateLine2 As Short, _
     ByVal blnDateAndTimeLine2 As Boolean, ByVal shtScrollChangeSizeLine2 As Short, _
     ByVal intStoreID As Integer)
        'update a record in table "PoleDisplayMessage"
        Try
            Dim strUpdate As String
            strUpdate = _
             "UPDATE [PoleDisplayMessage] SET " & _
             "[Description] = @Description, " & _
             "[MessageLine1] = @MessageLine1, " & _
             "[EffectLine1] = @EffectLine1, " & _
             "[UpdateRateLine1] = @UpdateRateLine1, " & _
             "[DateAndTimeLine1] = @DateAndTimeLine1, " & _
             "[ScrollChangeSizeLine1] = @ScrollChangeSizeLine1, " & _
             "[MessageLine2] = @MessageLine2, " & _
             "[EffectLine2] = @EffectLine2, " & _
             "[UpdateRateLine2] = @UpdateRateLine2, " & _
             "[DateAndTimeLine2] = @DateAndTimeLine2, " & _
             "[ScrollChangeSizeLine2] = @ScrollChangeSizeLine2, " & _
             "[StoreID] = @StoreID " & _
             "WHERE [ID] = @ID"
            ' SqlClient requires stTransaction to belong to scConnection. A transaction from
            ' another connection makes ExecuteNonQuery fail, and that failure is rewrapped below.
            Using cmdUpdate As New SqlCommand(strUpdate, _
             scConnection, stTransaction)
                cmdUpdate.CommandTimeout = 15
                cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdUpdate.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdUpdate.Parameters.Add("@MessageLine1", SqlDbType.NVarChar).Value = strMessageLine1
                cmdUpdate.Parameters.Add("@EffectLine1", SqlDbType.SmallInt).Value = shtEffectLine1
                cmdUpdate.Parameters.Add("@UpdateRateLine1", SqlDbType.SmallInt).Value = shtUpdateRateLine1
                cmdUpdate.Parameters.Add("@DateAndTimeLine1", SqlDbType.Bit).Value = blnDateAndTimeLine1
                cmdUpdate.Parameters.Add("@ScrollChangeSizeLine1", SqlDbType.SmallInt).Value = shtScrollChangeSizeLine1
                cmdUpdate.Parameters.Add("@MessageLine2", SqlDbType.NVarChar).Value = strMessageLine2
                cmdUpdate.Parameters.Add("@EffectLine2", SqlDbType.SmallInt).Value = shtEffectLine2
                cmdUpdate.Parameters.Add("@UpdateRateLine2", SqlDbType.SmallInt).Value = shtUpdateRateLine2
                cmdUpdate.Parameters.Add("@DateAndTimeLine2", SqlDbType.Bit).Value = blnDateAndTimeLine2
                cmdUpdate.Parameters.Add("@ScrollChangeSizeLine2", SqlDbType.SmallInt).Value = shtScrollChangeSizeLine2
                cmdUpdate.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmdUpdate.ExecuteNonQuery()
            End Using
        Catch xc As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbPoleDisplayMessage.Update: Error updating " & _
             "record in table ""PoleDisplayMessage"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The partial-column update, run inside the caller's transaction. The SET list is built from
    ''' the parameter names exactly as in the non-transaction overload, and the same '@' rule and
    ''' empty-list behaviour apply.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        'update a record in table "PoleDisplayMessage"
        'aspParams contains pairs of column name and patameter value
        Dim lstUpdate As New List(Of String)
        Try
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                lstUpdate.Add("[" & spParam.ParameterName.TrimStart("@"c) & _
                 "] = " & spParam.ParameterName)
            Next
            Dim strUpdate As String = _
             "UPDATE [PoleDisplayMessage] SET " & _
             String.Join(", ", lstUpdate.ToArray) & _
             " WHERE [ID] = @ID"
            ' Enlisting is required whenever scConnection has an open transaction. Otherwise this
            ' command is rejected by SqlClient.
            Using cmdUpdate As New SqlCommand(strUpdate, _
             scConnection, stTransaction)
                cmdUpdate.CommandTimeout = 15
                cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdUpdate.Parameters.AddRange(aspParams)
                cmdUpdate.ExecuteNonQuery()
            End Using
        Catch xc As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbPoleDisplayMessage.Update: Error updating " & _
             "record in table ""PoleDisplayMessage"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first row of an unfiltered, unordered SELECT, or Nothing when the table is
    ''' empty. Without ORDER BY, SQL Server does not define which row comes first, so callers should
    ''' not rely on a particular one.
    ''' </summary>
    Friend Shared Function GetDataRow() _
     As clsDbPoleDisplayMessage.clsDrPoleDisplayMessage
        'retrieves a data row from table "PoleDisplayMessage"
        Dim drFound As clsDbPoleDisplayMessage.clsDrPoleDisplayMessage = Nothing
        Try
            Dim strSelect As String
            strSelect = _
             "SELECT " & _
             "[ID], " & _
             "[Description], " & _
             "[MessageLine1], " & _
             "[EffectLine1], " & _
             "[UpdateRateLine1], " & _
             "[DateAndTimeLine1], " & _
             "[ScrollChangeSizeLine1], " & _
             "[MessageLine2], " & _
             "[EffectLine2], " & _
             "[UpdateRateLine2], " & _
             "[DateAndTimeLine2], " & _
             "[ScrollChangeSizeLine2], " & _
             "[DBTimeStamp], " & _
             "[StoreID] " & _
             "FROM [PoleDisplayMessage]"
            ' Each read opens and closes its own connection. It therefore runs outside any
            ' transaction a caller holds on another connection.
            Using scConnection As New SqlConnection( _
             Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlCommand(strSelect, scConnection)
                    cmdSelect.CommandTimeout = 15
                    Using daTable As New SqlDataAdapter(cmdSelect)
                        ' The row returned outlives this Using block. Disposing a DataTable does
                        ' not clear its rows, so the returned row's values stay readable after the
                        ' table is disposed.
                        Using dtTable As New clsDbPoleDisplayMessage.clsDtPoleDisplayMessage()
                            daTable.Fill(dtTable)
                            If dtTable.Rows.Count > 0 Then
                                ' The CType succeeds only if the rows filled into
                                ' clsDtPoleDisplayMessage are clsDrPoleDisplayMessage instances.
                                ' Otherwise an InvalidCastException is rewrapped below.
                                drFound = CType(dtTable.Rows(0), clsDbPoleDisplayMessage.clsDrPoleDisplayMessage)
                            End If
                        End Using
                    End Using
                End Using
                ' The explicit Close is redundant with End Using, which also closes the
                ' connection.
                scConnection.Close()
            End Using
        Catch xc As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbPoleDisplayMessage.GetDataRow: Error retrieving " & _
             "data from table ""PoleDisplayMessage"": " & ex.Message, ex)
        End Try
        ' drFound stays Nothing both when no row matched and when it was never assigned.
        Return drFound
    End Function

    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) _
     As clsDbPoleDisplayMessage.clsDrPoleDisplayMessage
        'retrieves a data row from table "PoleDisplayMessage"
        'aspParams contains pairs of column name and patameter value
        Dim drFound As clsDbPoleDisplayMessage.clsDrPoleDisplayMessage = Nothing
        Try
            Dim lstWhere As New List(Of String)
            Dim strSelect As String
            strSelect = _
             "SELECT " & _
             "[ID], " & _
             "[Description], " & _
             "[MessageLine1], " & _
             "[EffectLine1], " & _
             "[UpdateRateLine1], " & _
             "[DateAndTimeLine1], " & _
             "[ScrollChangeSizeLine1], " & _
             "[MessageLine2], " & _
             "[EffectLine2], " & _
             "[UpdateRateLine2], " & _
             "[DateAndTimeLine2], " & _
             "[ScrollChangeSizeLine2], " & _
             "[DBTimeStamp], " & _
             "[StoreID] " & _
             "FROM [PoleDisplayMessage]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                ' Trim strips '@' from both ends of the name, whereas the Update overloads use
                ' TrimStart. A name such as "@X@" is therefore handled differently here.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & _
                 "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                ' Join here is the Visual Basic Strings.Join, which gives the same result as
                ' String.Join with these arguments.
                strSelect &= " WHERE " & _
                 Join(lstWhere.ToArray, " AND ")
            End If
            Using scConnection As New SqlConnection( _
             Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlCommand(strSelect, scConnection)
                    cmdSelect.CommandTimeout = 15
                    ' The caller's parameters are attached after the WHERE text is finished, so
                    ' each @name in the text has a matching parameter.
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using daTable As New SqlDataAdapter(cmdSelect)
                        Using dtTable As New clsDbPoleDisplayMessage.clsDtPoleDisplayMessage()
                            daTable.Fill(dtTable)
                            If dtTable.Rows.Count > 0 Then
                                drFound = CType(dtTable.Rows(0), clsDbPoleDisplayMessage.clsDrPoleDisplayMessage)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch xc As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbPoleDisplayMessage.GetDataRow: Error retrieving " & _
             "data from table ""PoleDisplayMessage"": " & ex.Message, ex)
        End Try
        Return drFound
    End Function

    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) _
     As clsDbPoleDisplayMessage.clsDrPoleDisplayMessage
        'retrieves a data row from table "PoleDisplayMessage"
        'aspParams contains pairs of column name and patameter value
        Dim drFound As clsDbPoleDisplayMessage.clsDrPoleDisplayMessage = Nothing
        Try
            Dim lstWhere As New List(Of String)
            Dim strSelect As String
            strSelect = _
             "SELECT " & _
             "[ID], " & _
             "[Description], " & _
             "[MessageLine1], " & _
             "[EffectLine1], " & _
             "[UpdateRateLine1], " & _
             "[DateAndTimeLine1], " & _
             "[ScrollChangeSizeLine1], " & _
             "[MessageLine2], " & _
             "[EffectLine2], " & _
             "[UpdateRateLine2], " & _
             "[DateAndTimeLine2], " & _
             "[ScrollChangeSizeLine2], " & _
             "[DBTimeStamp], " & _
             "[StoreID] " & _
             "FROM [PoleDisplayMessage]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                ' The choice depends on the runtime type of Value, not on the parameter's
                ' SqlDbType. A parameter declared NVarChar but holding Nothing or DBNull is
                ' therefore compared with =.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & _
                     "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & _
                     "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSelect &= " WHERE " & _
                 Join(lstWhere.ToArray, " AND ")
            End If
            Using scConnection As New SqlConnection( _
             Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlCommand(strSelect, scConnection)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using daTable As New SqlDataAdapter(cmdSelect)
                        Using dtTable As New clsDbPoleDisplayMessage.clsDtPoleDisplayMessage()
                            daTable.Fill(dtTable)
                            If dtTable.Rows.Count > 0 Then
                                drFound = CType(dtTable.Rows(0), clsDbPoleDisplayMessage.clsDrPoleDisplayMessage)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch xc As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbPoleDisplayMessage.GetDataRow: Error retrieving " & _
             "data from table ""PoleDisplayMessage"": " & ex.Message, ex)
        End Try
        Return drFound
    End Function

    ''' <summary>
    ''' Looks up one row by its ID and returns Nothing when no row has that ID. If several rows
    ''' shared the ID, only the first one returned would be used.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intID As Integer) _
     As clsDbPoleDisplayMessage.clsDrPoleDisplayMessage
        'retrieves a data row from table "PoleDisplayMessage"
        Dim drFound As clsDbPoleDisplayMessage.clsDrPoleDisplayMessage = Nothing
        Try
            Dim strSelect As String
            strSelect = _
             "SELECT " & _
             "[ID], " & _
             "[Description], " & _
             "[MessageLine1], " & _
             "[EffectLine1], " & _
             "[UpdateRateLine1], " & _
             "[DateAndTimeLine1], " & _
             "[ScrollChangeSizeLine1], " & _
             "[MessageLine2], " & _
             "[EffectLine2], " & _
             "[UpdateRateLine2], " & _
             "[DateAndTimeLine2], " & _
             "[ScrollChangeSizeLine2], " & _
             "[DBTimeStamp], " & _
             "[StoreID] " & _
             "FROM [PoleDisplayMessage] " & _
             "WHERE [ID] = @ID"
            Using scConnection As New SqlConnection( _
             Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlCommand(strSelect, scConnection)
                    cmdSelect.CommandTimeout = 15
                    ' AddWithValue infers SqlDbType.Int from the Integer argument, matching the
                    ' explicit Int used for @ID in the Update overloads.
                    cmdSelect.Parameters.AddWithValue("@ID", intID)
                    Using daTable As New SqlDataAdapter(cmdSelect)
                        Using dtTable As New clsDbPoleDisplayMessage.clsDtPoleDisplayMessage()
                            daTable.Fill(dtTable)
                            If dtTable.Rows.Count > 0 Then
                                drFound = CType(dtTable.Rows(0), clsDbPoleDisplayMessage.clsDrPoleDisplayMessage)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch xc As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbPoleDisplayMessage.GetDataRow: Error retrieving " & _
             "data from table ""PoleDisplayMessage"": " & ex.Message, ex)
        End Try
        Return drFound
    End Function

    ''' <summary>
    ''' Returns every row, unordered, in a new clsDtPoleDisplayMessage that the caller owns and
    ''' should dispose. On success it is never Nothing; an empty table simply has no rows.
    ''' </summary>
    Friend Shared Function GetDataTable() _
     As clsDbPoleDisplayMessage.clsDtPoleDisplayMessage
        'retrieves a data table from table "PoleDisplayMessage"
        Dim dtTable As clsDbPoleDisplayMessage.clsDtPoleDisplayMessage
        Try
            Dim strSelect As String
            strSelect = _
             "SELECT " & _
             "[ID], " & _
             "[Description], " & _
             "[MessageLine1], " & _
             "[EffectLine1], " & _
             "[UpdateRateLine1], " & _
             "[DateAndTimeLine1], " & _
             "[ScrollChangeSizeLine1], " & _
             "[MessageLine2], " & _
             "[EffectLine2], " & _
             "[UpdateRateLine2], " & _
             "[DateAndTimeLine2], " & _
             "[ScrollChangeSizeLine2], " & _
             "[DBTimeStamp], " & _
             "[StoreID] " & _
             "FROM [PoleDisplayMessage]"
            Using scConnection As New SqlConnection( _
             Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlCommand(strSelect, scConnection)
                    cmdSelect.CommandTimeout = 15
                    Using daTable As New SqlDataAdapter(cmdSelect)
                        ' The table is created outside any Using, so it is not disposed here and
                        ' survives the return.
                        dtTable = New clsDbPoleDisplayMessage.clsDtPoleDisplayMessage()
                        daTable.Fill(dtTable)
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch xc As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbPoleDisplayMessage.GetDataTable: Error retrieving " & _
             "data from table ""PoleDisplayMessage"": " & ex.Message, ex)
        End Try
        Return dtTable
    End Function

    ''' <summary>
    ''' Returns all rows sorted by a caller-supplied order text. The text is never spliced in as
    ''' given; it is rebuilt by GetSafeOrderBy. An unacceptable order text raises an
    ''' ApplicationException, which is rewrapped below with the GetDataTable label.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) _
     As clsDbPoleDisplayMessage.clsDtPoleDisplayMessage
        'retrieves a data table from table "PoleDisplayMessage"
        'strOrderBy specifies the SQL Order By argument.
        Dim dtTable As clsDbPoleDisplayMessage.clsDtPoleDisplayMessage
        Try
            Dim strSelect As String
            ' GetSafeOrderBy runs while the SELECT text is being built, before the connection
            ' opens. A bad argument therefore fails without touching the database. For example,
            ' "messageline1 desc, id" becomes "ORDER BY [MessageLine1] DESC, [ID]".
            strSelect = _
             "SELECT " & _
             "[ID], " & _
             "[Description], " & _
             "[MessageLine1], " & _
             "[EffectLine1], " & _
             "[UpdateRateLine1], " & _
             "[DateAndTimeLine1], " & _
             "[ScrollChangeSizeLine1], " & _
             "[MessageLine2], " & _
             "[EffectLine2], " & _
             "[UpdateRateLine2], " & _
             "[DateAndTimeLine2], " & _
             "[ScrollChangeSizeLine2], " & _
             "[DBTimeStamp], " & _
             "[StoreID] " & _
             "FROM [PoleDisplayMessage] " & _
             "ORDER BY " & GetSafeOrderBy(strOrderBy)
            Using scConnection As New SqlConnection( _
             Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlCommand(strSelect, scConnection)
                    cmdSelect.CommandTimeout = 15
                    Using daTable As New SqlDataAdapter(cmdSelect)
                        dtTable = New clsDbPoleDisplayMessage.clsDtPoleDisplayMessage()
                        daTable.Fill(dtTable)
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch xc As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbPoleDisplayMessage.GetDataTable: Error retrieving " & _
             "data from table ""PoleDisplayMessage"": " & ex.Message, ex)
        End Try
        Return dtTable
    End Function

    ''' <summary>
    ''' Rebuilds the order text from the fixed list of table columns. It accepts comma-separated
    ''' items of one or two words. The first word must name a known column, compared
    ''' case-insensitively and with surrounding brackets ignored. The optional second word must be
    ''' ASC or DESC in any case. Anything else throws, and only the list's own spellings reach the
    ''' SQL.
    ''' </summary>
    Private Shared Function GetSafeOrderBy(ByVal strOrderBy As String) As String
        'rebuilds the SQL Order By argument from the columns of table "PoleDisplayMessage"
        Dim astrColumns() As String = {"ID", "Description", "MessageLine1", _
         "EffectLine1", "UpdateRateLine1", "DateAndTimeLine1", _
         "ScrollChangeSizeLine1", "MessageLine2", "EffectLine2", _
         "UpdateRateLine2", "DateAndTimeLine2", "ScrollChangeSizeLine2", _
         "DBTimeStamp", "StoreID"}
        Dim lstOrderBy As New List(Of String)
        ' If() turns Nothing into "". Splitting "" gives one empty item, which then fails the
        ' word-count check, so Nothing or empty order text is rejected. A trailing comma, as in
        ' "ID,", is rejected the same way.
        For Each strPart As String In If(strOrderBy, "").Split(","c)
            ' Only spaces and tabs separate words. A newline inside an item stays part of a word
            ' and makes the column match fail.
            Dim astrWords() As String = strPart.Split(New Char() {" "c, ControlChars.Tab}, _
             StringSplitOptions.RemoveEmptyEntries)
            Dim strColumn As String = Nothing
            ' Items of three or more words, such as "ID DESC X", leave strColumn Nothing and are
            ' rejected.
            If astrWords.Length = 1 OrElse astrWords.Length = 2 Then
                ' Trim removes any number of '[' and ']' from both ends, so "[ID]" and "[[ID]]"
                ' both become ID.
                Dim strName As String = astrWords(0).Trim("["c, "]"c)
                For Each strKnown As String In astrColumns
                    ' The list names are distinct even ignoring case, so at most one entry can
                    ' match. Continuing the loop after a match changes nothing.
                    If String.Equals(strKnown, strName, StringComparison.OrdinalIgnoreCase) Then
                        strColumn = strKnown
                    End If
                Next
            End If
            ' Reached with Nothing for an unknown column, an empty item, or a wrong word count.
            ' The whole original argument goes into the message.
            If strColumn Is Nothing Then
                Throw New ApplicationException("Invalid Order By argument: " & strOrderBy)
            End If
            Dim strDirection As String = ""
            ' The direction is upper-cased before checking, so "desc" is accepted and written as "
            ' DESC". A one-word item adds no direction and leaves the server's default ascending
            ' order.
            If astrWords.Length = 2 Then
                strDirection = astrWords(1).ToUpperInvariant
                If strDirection <> "ASC" AndAlso strDirection <> "DESC" Then
                    Throw New ApplicationException("Invalid Order By argument: " & strOrderBy)
                End If
                strDirection = " " & strDirection
            End If
            ' The column comes from the known list, not the caller's text. For example,
            ' "[description]" is emitted as "[Description]".
            lstOrderBy.Add("[" & strColumn & "]" & strDirection)
        Next
        ' Items keep the caller's order. A repeated column such as "ID, ID" is passed through as
        ' "[ID], [ID]", and SQL Server rejects an ORDER BY that names the same column twice.
        Return String.Join(", ", lstOrderBy.ToArray)
    End Function

End Class
