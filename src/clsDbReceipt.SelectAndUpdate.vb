' Reads and writes rows of the Receipt table through SqlClient. The Update overloads run on a
' connection the caller has already opened, with an optional transaction. They either write a
' fixed set of columns or build the SET list from the caller's parameters, whose names without the
' leading "@" become the column names. The GetDataRow and GetDataTable variants each open their
' own connection from Settings.RmsConnectionString and fill a new clsDtReceipt through a
' SqlDataAdapter. They return either the first row or the whole table, with optional WHERE filters
' joined by AND and an optional caller-supplied sort. Every method lets ThreadAbortException pass
' unchanged and wraps any other failure in an ApplicationException that keeps the original as its
' inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbReceipt

#Region " Public Methods "
    ''' <summary>Update a single record in the table "Receipt", setting only the
    ''' fields named by the supplied parameters.</summary>
    ''' <param name="scConnection">An open connection to the database.</param>
    ''' <param name="intID">Database field "ID" (primary key) to narrow the update.</param>
    ''' <param name="aspParams">Array of SQL parameters, one per field to set.</param>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection,
     ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        ' Collects one "[Column] = @Column" fragment per caller parameter. These fragments later
        ' become the SET list.
        Dim lstFields As New List(Of String)
        Try
            For Each spParam As SqlParameter In aspParams
                ' The column name is taken from the parameter name, so the name must start with
                ' "@". This throw is inside the Try, so the caller sees it wrapped by the catch
                ' below, with the "clsDbReceipt.Update" prefix in front of this message.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading " _
                     & "'@'. Parameter: " & spParam.ParameterName)
                End If
                ' TrimStart removes only the leading "@" characters. For example, "@TemplateSale"
                ' yields "[TemplateSale] = @TemplateSale". The parameter name is written into the
                ' SQL text, so it must match a real column of Receipt.
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " _
                 & spParam.ParameterName)
            Next
            ' With @Title and @StoreID this gives "UPDATE [Receipt] SET [Title] = @Title,
            ' [StoreID] = @StoreID WHERE [ID] = @ID". With no parameters the SET list is empty, so
            ' the statement fails when it runs and the caller gets the wrapped exception.
            Dim strSQL As String = "UPDATE [Receipt] SET " &
             String.Join(", ", lstFields.ToArray()) & " WHERE [ID] = @ID"
            Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' Fifteen seconds, the same command timeout used by every statement in this class.
                cmdToExecute.CommandTimeout = 15
                ' @ID is added by the method itself and feeds only the WHERE clause, so callers
                ' pass the key as intID, not as one of the parameters.
                cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The caller's own SqlParameter objects are attached to this command rather than
                ' copies. Their names therefore have to match the placeholders built above
                ' exactly.
                cmdToExecute.Parameters.AddRange(aspParams)
                ' The affected-row count is discarded. An intID that matches no row updates
                ' nothing and raises no error.
                cmdToExecute.ExecuteNonQuery()
            End Using
        Catch Ex As Threading.ThreadAbortException
            ' Rethrowing keeps a thread abort from being wrapped into the ApplicationException
            ' below.
            Throw
        Catch Ex As Exception
            ' Adds the method name and the original message, and keeps the original exception as
            ' InnerException for the full stack.
            Throw New ApplicationException("clsDbReceipt.Update: Error updating record" &
             " in table ""Receipt"": " & Ex.Message, Ex)
        End Try
    End Sub

    ''' <summary>Update a single record in the table "Receipt".</summary>
    ''' <param name="scConnection">An open connection to the database.</param>
    ''' <param name="stTransaction">A database transaction grouping a sequence of 
    ''' database operations.</param>
    ''' <param name="intID">Database field "ID" (primary key) to narrow the update.</param>
    ''' <param name="strDescription">Database field "Description".</param>
    ''' <param name="strTitle">Database field "Title".</param>
    ''' <param name="strTemplateCancel">Database field "TemplateCancel".</param>
    ''' <param name="strTemplateDrop">Database field "TemplateDrop".</param>
    ''' <param name="strTemplateLayaway">Database field "TemplateLayaway".</param>
    ''' <param name="strTemplatePayment">Database field "TemplatePayment".</param>
    ''' <param name="strTemplatePayout">Database field "TemplatePayout".</param>
    ''' <param name="strTemplateQuote">Database field "TemplateQuote".</param>
    ''' <param name="strTemplateSale">Database field "TemplateSale".</param>
    ''' <param name="strTemplateWorkOrder">Database field "TemplateWorkOrder".</param>
    ''' <param name="strTemplateReport">Database field "TemplateReport".</param>
    ''' <param name="intStoreID">Database field "StoreID".</param>
    ''' <remarks>DBTimeStamp is updated automatically by the database.</remarks>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection,
     ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer,
     ByVal strDescription As String, ByVal strTitle As String,
     ByVal strTemplateCancel As String, ByVal strTemplateDrop As String,
     ByVal strTemplateLayaway As String, ByVal strTemplatePayment As String,
     ByVal strTemplatePayout As String, ByVal strTemplateQuote As String,
     ByVal strTemplateSale As String, ByVal strTemplateWorkOrder As String,
     ByVal strTemplateReport As String, ByVal intStoreID As Integer)
        ' Writes all twelve non-key columns in one statement, so a caller changing one field must
        ' still pass the current values of the other eleven. ID and DBTimeStamp are not written
        ' here.
        Try
            Const strSQL As String = "UPDATE [Receipt] SET [Description] = @Description" &
             ", [Title] = @Title, [TemplateCancel] = @TemplateCancel" &
             ", [TemplateDrop] = @TemplateDrop, [TemplateLayaway] = @TemplateLayaway" &
             ", [TemplatePayment] = @TemplatePayment, [TemplatePayout] = @TemplatePayout" &
             ", [TemplateQuote] = @TemplateQuote, [TemplateSale] = @TemplateSale" &
             ", [TemplateWorkOrder] = @TemplateWorkOrder, [TemplateReport] = @TemplateReport" &
             ", [StoreID] = @StoreID WHERE [ID] = @ID"
            ' Passing stTransaction enlists the command in the caller's transaction. Whether the
            ' change becomes permanent then depends on the caller committing or rolling back.
            Using cmdToExecute As SqlCommand =
             New SqlCommand(strSQL, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                ' The key goes only into the WHERE clause, so this statement cannot change a row's
                ' ID.
                cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The string columns are bound as NVarChar with no size given. Each value is
                ' passed as supplied by the caller.
                cmdToExecute.Parameters.Add("@Description", SqlDbType.NVarChar).Value =
                 strDescription
                cmdToExecute.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                cmdToExecute.Parameters.Add("@TemplateCancel", SqlDbType.NVarChar).Value =
                 strTemplateCancel
                cmdToExecute.Parameters.Add("@TemplateDrop", SqlDbType.NVarChar).Value =
                 strTemplateDrop
                cmdToExecute.Parameters.Add("@TemplateLayaway", SqlDbType.NVarChar).Value =
                 strTemplateLayaway
                cmdToExecute.Parameters.Add("@TemplatePayment", SqlDbType.NVarChar).Value =
                 strTemplatePayment
                cmdToExecute.Parameters.Add("@TemplatePayout", SqlDbType.NVarChar).Value =
                 strTemplatePayout
                cmdToExecute.Parameters.Add("@TemplateQuote", SqlDbType.NVarChar).Value =
                 strTemplateQuote
                cmdToExecute.Parameters.Add("@TemplateSale", SqlDbType.NVarChar).Value =
                 strTemplateSale
                cmdToExecute.Parameters.Add("@TemplateWorkOrder", SqlDbType.NVarChar).Value =
                 strTemplateWorkOrder
                cmdToExecute.Parameters.Add("@TemplateReport", SqlDbType.NVarChar).Value =
                 strTemplateReport
                ' StoreID is bound as Int to match intStoreID. It is the only non-string column in
                ' the SET list.
                cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                ' As in the other overloads, no row count is checked. An unknown ID leaves the
                ' table unchanged without an error.
                cmdToExecute.ExecuteNonQuery()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbReceipt.Update: Error updating record" &
             " in table ""Receipt"": " & Ex.Message, Ex)
        End Try
    End Sub

    ''' <summary>Update a single record in the table "Receipt", setting only the
    ''' fields named by the supplied parameters.</summary>
    ''' <param name="scConnection">An open connection to the database.</param>
    ''' <param name="stTransaction">A database transaction grouping a sequence of 
    ''' database operations.</param>
    ''' <param name="intID">Database field "ID" (primary key) to narrow the update.</param>
    ''' <param name="aspParams">Array of SQL parameters, one per field to set.</param>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection,
     ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer,
     ByVal ParamArray aspParams() As SqlParameter)
        ' Works like the parameter-list Update above, except that the command also joins the
        ' caller's transaction.
        Dim lstFields As New List(Of String)
        Try
            For Each spParam As SqlParameter In aspParams
                ' Any name without "@" aborts the update before any SQL is sent. The error reaches
                ' the caller wrapped by the catch at the end.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading " _
                     & "'@'. Parameter: " & spParam.ParameterName)
                End If
                ' For example, "@Description" becomes "[Description] = @Description". Only leading
                ' "@" characters are removed.
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " _
                 & spParam.ParameterName)
            Next
            ' The fragments are joined with commas. @ID is supplied separately below, and an empty
            ' parameter list leaves an invalid SET clause.
            Dim strSQL As String = "UPDATE [Receipt] SET " &
             String.Join(", ", lstFields.ToArray()) & " WHERE [ID] = @ID"
            ' The transaction must be the one that is active on scConnection, if any. The
            ' connection is neither opened nor closed here.
            Using cmdToExecute As SqlCommand =
             New SqlCommand(strSQL, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The caller's parameters are bound as given, so each value and type comes from
                ' the caller.
                cmdToExecute.Parameters.AddRange(aspParams)
                cmdToExecute.ExecuteNonQuery()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbReceipt.Update: Error updating record" &
             " in table ""Receipt"": " & Ex.Message, Ex)
        End Try
    End Sub

    ''' <summary>Return a single record from the "Receipt" table, 
    ''' with no WHERE clause.</summary>
    ''' <returns>An instance of the data row object for the selected record,
    ''' otherwise Nothing.</returns>
    Friend Overloads Shared Function GetDataRow() As clsDrReceipt
        ' Stays Nothing when the query returns no rows. A null result means an empty table, not an
        ' error.
        Dim drReceipt As clsDrReceipt = Nothing
        Try
            ' There is no WHERE or ORDER BY, so the row returned is whichever one the server sends
            ' first. SQL does not fix that order.
            Const strSQL As String = "SELECT [ID], [Description], [Title]" &
             ", [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment]" &
             ", [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder]" &
             ", [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"
            ' Each read opens its own connection and disposes it at the end of the Using block. No
            ' caller-owned connection or transaction is involved.
            Using cnConnection As SqlClient.SqlConnection _
             = New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()
                Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, cnConnection)
                    cmdToExecute.CommandTimeout = 15
                    Using adpAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                        ' The typed table receives all rows of Receipt, even though only the first
                        ' one is kept.
                        Using dtReceipt As New clsDtReceipt
                            adpAdapter.Fill(dtReceipt)
                            If dtReceipt.Rows.Count > 0 Then
                                ' The cast relies on clsDtReceipt producing clsDrReceipt rows.
                                ' Otherwise InvalidCastException is raised and wrapped like any
                                ' other failure.
                                drReceipt = DirectCast(dtReceipt.Rows(0), clsDrReceipt)
                            End If
                        End Using
                    End Using
                End Using
                cnConnection.Close()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataRow: Error retrieving" &
             " data from table ""Receipt"": " & Ex.Message, Ex)
        End Try

        Return drReceipt
    End Function

    ''' <summary>Return a single record from the "Receipt" table, 
    ''' with a WHERE clause built in to the select command.</summary>
    ''' <param name="aspParams">Array of SQL parameters.</param>
    ''' <returns>An instance of the data row object for the selected record,
    ''' otherwise Nothing.</returns>
    Friend Overloads Shared Function GetDataRow(ByVal ParamArray aspParams() As _
     SqlParameter) As clsDrReceipt

        ' Returns Nothing when no row matches the filters.
        Dim drReceipt As clsDrReceipt = Nothing
        Try

            ' Compose WHERE clause from parameters
            Dim lstFilter As New List(Of String)
            Const strSelect As String = "SELECT [ID], [Description], [Title], " _
             & "[TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], " _
             & "[TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], " _
             & "[TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"
            Dim strSQL As String = strSelect

            ' Each parameter contributes one equality test on the column named after it.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading " _
                     & "'@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim removes "@" from both ends of the name. For example, "@StoreID" becomes
                ' "[StoreID] = @StoreID".
                lstFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " _
                 & spParam.ParameterName)
            Next
            ' With no parameters no WHERE is added, and the result is the same as the
            ' parameterless overload: the first row of the whole table.
            If lstFilter.Count > 0 Then
                ' For example, @StoreID and @Title give "... FROM [Receipt] WHERE [StoreID] =
                ' @StoreID AND [Title] = @Title". Every condition must hold.
                strSQL &= " WHERE " & Join(lstFilter.ToArray, " AND ")
            End If

            Using cnConnection As SqlClient.SqlConnection =
             New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()
                Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, cnConnection)
                    cmdToExecute.CommandTimeout = 15
                    ' The same parameter objects supply the values for the placeholders composed
                    ' above, so names and placeholders always agree.
                    cmdToExecute.Parameters.AddRange(aspParams)
                    Using adpAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                        Using dtReceipt As New clsDtReceipt
                            adpAdapter.Fill(dtReceipt)
                            If dtReceipt.Rows.Count > 0 Then
                                ' When several rows match, only the first one the server returns
                                ' is kept. The rest are dropped.
                                drReceipt = DirectCast(dtReceipt.Rows(0), clsDrReceipt)
                            End If
                        End Using
                    End Using
                End Using
                cnConnection.Close()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataRow: Error retrieving" &
             " data from table ""Receipt"": " & Ex.Message, Ex)
        End Try

        Return drReceipt
    End Function

    ''' <summary>Return a single record from the "Receipt" table, 
    ''' with a WHERE clause built in to the select command.
    ''' String parameters are matched with LIKE.</summary>
    ''' <param name="aspParams">Array of SQL parameters.</param>
    ''' <returns>An instance of the data row object for the selected record,
    ''' otherwise Nothing.</returns>
    Friend Overloads Shared Function GetDataRowLike(ByVal ParamArray aspParams() As _
     SqlParameter) As clsDrReceipt

        ' Returns Nothing when no row satisfies every condition.
        Dim drReceipt As clsDrReceipt = Nothing
        Try

            ' Compose WHERE clause from parameters
            Dim lstFilter As New List(Of String)
            Const strSelect As String = "SELECT [ID], [Description], [Title], " _
             & "[TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], " _
             & "[TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], " _
             & "[TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"
            Dim strSQL As String = strSelect

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading " _
                     & "'@'. Parameter: " & spParam.ParameterName)
                End If

                ' The choice depends on the runtime type of the value. A String value such as
                ' "Sale%" gives "[Title] LIKE @Title", which matches titles that begin with
                ' "Sale". An Integer value such as 3 still gives "[StoreID] = @StoreID".
                If TypeOf (spParam.Value) Is String Then
                    ' LIKE only widens the match when the value itself contains wildcards such as
                    ' "%" or "_". A value without them matches about as exact equality does.
                    lstFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " _
                     & spParam.ParameterName)
                Else
                    ' Values that are not strings, including DBNull, fall back to equality.
                    lstFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " _
                     & spParam.ParameterName)
                End If

            Next
            If lstFilter.Count > 0 Then
                ' The conditions are joined with AND, so each string pattern and each exact value
                ' must all match the same row.
                strSQL &= " WHERE " & Join(lstFilter.ToArray, " AND ")
            End If

            Using cnConnection As SqlClient.SqlConnection =
             New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()
                Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, cnConnection)
                    cmdToExecute.CommandTimeout = 15
                    ' The value of each parameter, wildcards included, goes to the server
                    ' unchanged.
                    cmdToExecute.Parameters.AddRange(aspParams)
                    Using adpAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                        Using dtReceipt As New clsDtReceipt
                            adpAdapter.Fill(dtReceipt)
                            If dtReceipt.Rows.Count > 0 Then
                                drReceipt = DirectCast(dtReceipt.Rows(0), clsDrReceipt)
                            End If
                        End Using
                    End Using
                End Using
                cnConnection.Close()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            ' Failures here are reported with the GetDataRow prefix in the message.
            Throw New ApplicationException("clsDbReceipt.GetDataRow: Error retrieving" &
             " data from table ""Receipt"": " & Ex.Message, Ex)
        End Try

        Return drReceipt
    End Function

    ''' <summary>Return a single record from the "Receipt" table.</summary>
    ''' <param name="intID">Database field "ID" (primary key) to narrow the select.</param>
    ''' <returns>An instance of the data row object for the selected record,
    ''' otherwise Nothing.</returns>
    Friend Overloads Shared Function GetDataRow(ByVal intID As Integer) As clsDrReceipt
        ' Returns Nothing when no row has this ID.
        Dim drReceipt As clsDrReceipt = Nothing
        Try
            ' The filter is fixed to the ID column, so callers need no SqlParameter for this
            ' lookup.
            Const strSQL As String = "SELECT [ID], [Description], [Title]" &
             ", [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment]" &
             ", [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder]" &
             ", [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt] WHERE [ID] = @ID"
            Using cnConnection As SqlClient.SqlConnection _
             = New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()
                Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, cnConnection)
                    cmdToExecute.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer value, which is an Int. It
                    ' matches the @ID placeholder in the fixed query.
                    cmdToExecute.Parameters.AddWithValue("@ID", intID)
                    Using adpAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                        Using dtReceipt As New clsDtReceipt
                            adpAdapter.Fill(dtReceipt)
                            If dtReceipt.Rows.Count > 0 Then
                                ' Zero rows leave the result as Nothing. When there are rows, the
                                ' first one filled is returned.
                                drReceipt = DirectCast(dtReceipt.Rows(0), clsDrReceipt)
                            End If
                        End Using
                    End Using
                End Using
                cnConnection.Close()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataRow: Error retrieving" &
             " data from table ""Receipt"": " & Ex.Message, Ex)
        End Try

        Return drReceipt
    End Function

    ''' <summary>Return all records from the "Receipt" table, 
    ''' with no WHERE clause.</summary>
    Friend Shared Function GetDataTable() As clsDtReceipt
        ' After a successful fill the result is never Nothing. When Receipt has no rows, an empty
        ' clsDtReceipt is returned.
        Dim dtReceipt As clsDtReceipt
        Try
            Const strSQL As String = "SELECT [ID], [Description], [Title]" &
             ", [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment]" &
             ", [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder]" &
             ", [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"
            Using cnConnection As SqlClient.SqlConnection _
             = New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()
                Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, cnConnection)
                    cmdToExecute.CommandTimeout = 15
                    Using adpAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                        ' The table is created here and handed to the caller, who then owns it. It
                        ' is not disposed inside this method.
                        dtReceipt = New clsDtReceipt
                        ' Fill loads every row of Receipt, in whatever order the server sends
                        ' them.
                        adpAdapter.Fill(dtReceipt)
                    End Using
                End Using
                cnConnection.Close()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataTable: Error retrieving" &
             " data from table ""Receipt"": " & Ex.Message, Ex)
        End Try

        Return dtReceipt
    End Function

    ''' <summary>Return all records from the "Receipt" table, 
    ''' sorted as specified, with no WHERE clause.</summary>
    ''' <param name="strOrderBy">The sort expression placed after ORDER BY.</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As _
     clsDtReceipt
        ' Returns every row of Receipt, ordered by the caller's expression.
        Dim dtReceipt As clsDtReceipt
        Try
            If strOrderBy IsNot Nothing AndAlso
             (strOrderBy.IndexOfAny(New Char() {";"c, "'"c}) >= 0 OrElse
             strOrderBy.Contains("--") OrElse strOrderBy.Contains("/*")) Then
                ' Thrown inside the Try, so the caller receives it wrapped with the GetDataTable
                ' prefix.
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            ' The constant ends in "ORDER BY ", so strOrderBy must supply a non-empty sort.
            ' Nothing or an empty string leaves the statement incomplete and fails when it runs.
            Const strSQL As String = "SELECT [ID], [Description], [Title], " &
             "[TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], " &
             "[TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], " &
             "[TemplateReport], [DBTimeStamp], [StoreID] " &
             "FROM [Receipt] ORDER BY "
            Using cnConnection As SqlClient.SqlConnection _
             = New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()
                ' The checked sort expression is appended directly to the constant to form the
                ' final statement.
                Using cmdToExecute As SqlCommand = New SqlCommand(strSQL & strOrderBy,
                 cnConnection)
                    cmdToExecute.CommandTimeout = 15
                    Using adpAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                        dtReceipt = New clsDtReceipt
                        adpAdapter.Fill(dtReceipt)
                    End Using
                End Using
                cnConnection.Close()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataTable: Error retrieving" &
             " data from table ""Receipt"": " & Ex.Message, Ex)
        End Try

        Return dtReceipt
    End Function

    ''' <summary>Return all records from the "Receipt" table, 
    ''' with a WHERE clause built in to the select command.</summary>
    ''' <param name="aspParams">Array of SQL parameters.</param>
    ''' <returns>An instance of the data table object containing the selected rows.</returns>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As _
     SqlParameter) As clsDtReceipt
        ' Returns every matching row. An empty table, not Nothing, means no match.
        Dim dtReceipt As clsDtReceipt
        Try

            ' Compose WHERE clause from parameters
            Dim lstFilter As New List(Of String)
            Const strSelect As String = "SELECT [ID], [Description], [Title], " _
             & "[TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], " _
             & "[TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], " _
             & "[TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"
            Dim strSQL As String = strSelect

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading " _
                     & "'@'. Parameter: " & spParam.ParameterName)
                End If
                ' Builds one "[Column] = @Column" equality per parameter, with "@" trimmed from
                ' both ends of the name for the column part.
                lstFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " _
                 & spParam.ParameterName)
            Next
            If lstFilter.Count > 0 Then
                ' No parameters means no WHERE, so every row of Receipt is returned.
                strSQL &= " WHERE " & Join(lstFilter.ToArray, " AND ")
            End If

            Using cnConnection As SqlClient.SqlConnection _
             = New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()
                Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, cnConnection)
                    cmdToExecute.CommandTimeout = 15
                    ' The parameters bound here must be the same ones whose names produced the
                    ' WHERE text, which holds because both come from aspParams.
                    cmdToExecute.Parameters.AddRange(aspParams)
                    Using adpAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                        dtReceipt = New clsDtReceipt
                        adpAdapter.Fill(dtReceipt)
                    End Using
                End Using
                cnConnection.Close()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataTable: Error retrieving" &
             " data from table ""Receipt"": " & Ex.Message, Ex)
        End Try

        Return dtReceipt
    End Function

    ''' <summary>Return all records from the "Receipt" table, 
    ''' sorted as specified, 
    ''' with a WHERE clause built in to the select command.</summary>
    ''' <param name="strOrderBy">The sort expression placed after ORDER BY.</param>
    ''' <param name="aspParams">Array of SQL parameters.</param>
    ''' <returns>An instance of the data table object containing the selected rows.</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String,
     ByVal ParamArray aspParams() As SqlParameter) As clsDtReceipt
        ' Combines the equality filter of GetDataTable with the caller's sort.
        Dim dtReceipt As clsDtReceipt
        Try

            ' Compose WHERE clause from parameters
            Dim lstFilter As New List(Of String)
            Const strSelect As String = "SELECT [ID], [Description], [Title], " _
             & "[TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], " _
             & "[TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], " _
             & "[TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"
            Dim strSQL As String = strSelect

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading " _
                     & "'@'. Parameter: " & spParam.ParameterName)
                End If
                lstFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " _
                 & spParam.ParameterName)
            Next
            If lstFilter.Count > 0 Then
                ' The WHERE clause must be complete before ORDER BY is appended, because SQL
                ' requires that order of clauses.
                strSQL &= " WHERE " & Join(lstFilter.ToArray, " AND ")
            End If

            ' This is the same check on the sort text as the sort-only overload. It runs after the
            ' filter is composed but before any connection is opened.
            If strOrderBy IsNot Nothing AndAlso
             (strOrderBy.IndexOfAny(New Char() {";"c, "'"c}) >= 0 OrElse
             strOrderBy.Contains("--") OrElse strOrderBy.Contains("/*")) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            ' For example, @StoreID with "[Title]" gives "... WHERE [StoreID] = @StoreID ORDER BY
            ' [Title]". A Nothing sort leaves "ORDER BY " empty and the query fails when it runs.
            strSQL &= " ORDER BY " & strOrderBy

            Using cnConnection As SqlClient.SqlConnection _
             = New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()
                Using cmdToExecute As SqlCommand = New SqlCommand(strSQL, cnConnection)
                    cmdToExecute.CommandTimeout = 15
                    ' The filter values are bound after the full statement is assembled. The sort
                    ' text has no parameters of its own.
                    cmdToExecute.Parameters.AddRange(aspParams)
                    Using adpAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                        dtReceipt = New clsDtReceipt
                        adpAdapter.Fill(dtReceipt)
                    End Using
                End Using
                cnConnection.Close()
            End Using
        Catch Ex As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            ' The error message uses the GetDataTable prefix, the same as the unsorted overloads.
            Throw New ApplicationException("clsDbReceipt.GetDataTable: Error retrieving" &
             " data from table ""Receipt"": " & Ex.Message, Ex)
        End Try

        Return dtReceipt
    End Function
#End Region

End Class
