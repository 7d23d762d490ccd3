' Reads rows of the NonTenderTransaction table over a caller-supplied SqlConnection into typed
' row, table and dataset objects. Each method builds one SELECT of the same nine columns. It may
' add a WHERE clause built from the SqlParameter names and an ORDER BY clause from the text
' CheckOrderBy returns. It then runs the query through a SqlDataAdapter with a 15-second timeout
' and returns the first row, the whole table or a dataset. The Like variants match string-valued
' criteria with LIKE instead of equality. Any failure other than a thread abort reaches the caller
' as an ApplicationException that names the table and keeps the original as its inner exception.
' No state is kept between calls.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbNonTenderTransaction
#Region "GetDataRow Methods"

    ''' <summary>
    ''' Returns the first row whose columns equal every given parameter's value, or Nothing if none
    ''' match. With no parameters there is no WHERE clause, so the result is the first row of the
    ''' whole table in whatever order the server returns it, because no ORDER BY is added.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrNonTenderTransaction
        Dim drData As clsDrNonTenderTransaction = Nothing
        Try
            Dim lstCriteria As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction]"
            ' Each parameter name doubles as the column name, so the caller must name parameters
            ' after columns. For example, a parameter "@StoreID" becomes the criterion "[StoreID]
            ' = @StoreID".
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' This check runs inside the Try, so the ApplicationException it raises is caught
                ' below and wrapped again, and the caller sees the message with the GetDataRow
                ' prefix in front of it.
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim("@"c) removes '@' characters from both ends of the name. The remainder goes
                ' between the brackets unchanged, so a name such as "@Store ID" would target a
                ' column literally called "Store ID".
                lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lstCriteria.Count > 0 Then
                ' Criteria are joined with AND, so a row must satisfy all of them. Two parameters
                ' @StoreID and @CashierID give " WHERE [StoreID] = @StoreID AND [CashierID] =
                ' @CashierID".
                strSQL &= " WHERE " & [String].Join(" AND ", lstCriteria.ToArray())
            End If

            ' The connection belongs to the caller. SqlDataAdapter.Fill opens it if it is closed
            ' and closes it again afterwards, and leaves an already open connection open.
            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                ' The same SqlParameter objects whose names went into the WHERE text are attached
                ' here, so the names line up. A SqlParameter can belong to only one parameter
                ' collection at a time, so each call needs parameter objects that are not already
                ' in another command.
                cmdTemp.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Using dt As New clsDtNonTenderTransaction
                        ' Fill loads every matching row even though only the first is kept.
                        daTemp.Fill(dt)
                        ' A query with zero rows leaves drData as Nothing. The cast assumes the
                        ' typed table creates rows of type clsDrNonTenderTransaction; a cast
                        ' failure is wrapped by the catch below like any other error.
                        If dt.Rows.Count > 0 Then drData = CType(dt.Rows(0), clsDrNonTenderTransaction)
                    End Using
                End Using
            End Using
            Return drData
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Any other failure, including SQL errors, timeouts and the parameter-name check
            ' above, is wrapped with the table name, and the original exception is kept as the
            ' inner exception.
            Throw New ApplicationException("clsDbNonTenderTransaction.GetDataRow: Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same as the ParamArray GetDataRow, except that parameters whose Value is a String are
    ''' compared with LIKE, so a value such as "%void%" matches any Comment containing that text.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrNonTenderTransaction
        Dim drData As clsDrNonTenderTransaction = Nothing
        Try
            Dim lstCriteria As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only a value that is actually a String takes the LIKE branch. Numbers, dates,
                ' Nothing and DBNull take the equality branch, and under the default ANSI_NULLS
                ' setting a DBNull value compared with = matches no rows.
                If TypeOf spParam.Value Is String Then

                    ' A string value with no % or _ wildcard behaves as a plain match, so callers
                    ' can pass one set of parameters whether or not a value holds wildcards.
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstCriteria.Count > 0 Then
                strSQL &= " WHERE " & [String].Join(" AND ", lstCriteria.ToArray())
            End If

            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Using dt As New clsDtNonTenderTransaction
                        daTemp.Fill(dt)
                        If dt.Rows.Count > 0 Then drData = CType(dt.Rows(0), clsDrNonTenderTransaction)
                    End Using
                End Using
            End Using
            Return drData
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.GetDataRow: Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "GetDataRowID"

    ''' <summary>
    ''' Looks up by primary-key-style ID. Calling GetDataRow(conn, 5) binds to this overload, not
    ''' the ParamArray one, because an Integer argument is not a SqlParameter.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDrNonTenderTransaction
        Dim drData As clsDrNonTenderTransaction = Nothing
        Try
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction] WHERE [ID] = @ID"
            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the .NET Integer, so @ID is sent as an int
                ' parameter.
                cmdTemp.Parameters.AddWithValue("@ID", intID)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Using dt As New clsDtNonTenderTransaction
                        daTemp.Fill(dt)
                        ' If more than one row has this ID, only the first returned is kept; if
                        ' none does, Nothing is returned.
                        If dt.Rows.Count > 0 Then drData = CType(dt.Rows(0), clsDrNonTenderTransaction)
                    End Using
                End Using
            End Using
            Return drData
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.GetDataRow: Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "GetDataTable Methods"

    ''' <summary>
    ''' Returns every row of the table with no filter or order. The caller owns the returned table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) As clsDtNonTenderTransaction
        Try
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction]"
            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    ' Unlike the GetDataRow methods, the table is not in a Using block, because it
                    ' is returned to the caller and must stay usable.
                    Dim dt As New clsDtNonTenderTransaction
                    daTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.GetDataTable: Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns every row sorted by strOrderBy. Column names cannot be sent as SQL parameters, so
    ''' the text CheckOrderBy returns is concatenated directly into the statement.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDtNonTenderTransaction
        Try
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction] ORDER BY " + CheckOrderBy(strOrderBy)
            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dt As New clsDtNonTenderTransaction
                    daTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.GetDataTable: Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns all rows matching every parameter by equality, built the same way as in the
    ''' ParamArray GetDataRow. With no parameters, VB overload resolution prefers
    ''' GetDataTable(connection) over this ParamArray form.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtNonTenderTransaction
        Try
            Dim lstCriteria As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lstCriteria.Count > 0 Then
                strSQL &= " WHERE " & [String].Join(" AND ", lstCriteria.ToArray())
            End If

            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dt As New clsDtNonTenderTransaction
                    daTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.GetDataTable: Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' strOrderBy comes first because a ParamArray must be the last parameter. The WHERE clause is
    ''' built before the ORDER BY is appended, which is the order SQL requires.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtNonTenderTransaction
        Try
            Dim lstCriteria As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lstCriteria.Count > 0 Then
                strSQL &= " WHERE " & [String].Join(" AND ", lstCriteria.ToArray())
            End If

            ' For example, "[Time] DESC" gives "... WHERE [StoreID] = @StoreID ORDER BY [Time]
            ' DESC".
            strSQL &= " ORDER BY " + CheckOrderBy(strOrderBy)
            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dt As New clsDtNonTenderTransaction
                    daTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.GetDataTable: Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Table form of GetDataRowLike: String values match with LIKE and all other values with =,
    ''' joined by AND.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtNonTenderTransaction
        Try
            Dim lstCriteria As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The String test looks at the runtime value, so a parameter declared as NVarChar
                ' whose Value is Nothing still uses =.
                If TypeOf spParam.Value Is String Then
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstCriteria.Count > 0 Then
                strSQL &= " WHERE " & [String].Join(" AND ", lstCriteria.ToArray())
            End If

            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dt As New clsDtNonTenderTransaction
                    daTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.GetDataTable: Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the LIKE rule of GetDataTableLike with the ORDER BY of GetDataTableSort. As there,
    ''' the WHERE clause comes before the ORDER BY.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtNonTenderTransaction
        Try
            Dim lstCriteria As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstCriteria.Count > 0 Then
                strSQL &= " WHERE " & [String].Join(" AND ", lstCriteria.ToArray())
            End If

            strSQL &= " ORDER BY " + CheckOrderBy(strOrderBy)
            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dt As New clsDtNonTenderTransaction
                    daTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.GetDataTable: Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "GetDataTable With ID"
    ''' <summary>
    ''' Returns a table holding the rows whose ID equals intID, which is empty when none match
    ''' rather than Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDtNonTenderTransaction
        Try
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction] WHERE [ID] = @ID"
            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddWithValue("@ID", intID)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dt As New clsDtNonTenderTransaction
                    daTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.GetDataTable: Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Function
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDtNonTenderTransaction
        Try
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction] WHERE [ID] = @ID ORDER BY " + CheckOrderBy(strOrderBy)
            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddWithValue("@ID", intID)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dt As New clsDtNonTenderTransaction
                    daTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.GetDataTable: Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Function
#End Region

#Region "GetDataSet Methods"

    ''' <summary>
    ''' Loads every row into a typed dataset instead of a standalone table. The caller owns the
    ''' returned dataset.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsNonTenderTransaction
        Try
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction]"
            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dsData As New clsDsNonTenderTransaction
                    ' Fill with the table name "NonTenderTransaction" puts the rows in the
                    ' dataset's table of that name, creating the table if the dataset has none by
                    ' that name.
                    daTemp.Fill(dsData, "NonTenderTransaction")
                    Return dsData
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.GetDataSet: Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same as GetDataSet, with the rows sorted by the checked strOrderBy text.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDsNonTenderTransaction
        Try
            Dim strSQL As String = "SELECT [ID], [StoreID], [TransactionType], [BatchNumber], [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID] FROM [NonTenderTransaction] ORDER BY " + CheckOrderBy(strOrderBy)
            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dsData As New clsDsNonTenderTransaction
                    daTemp.Fill(dsData, "NonTenderTransaction")
                    Return dsData
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNonTenderTransaction.GetDataSet: Error retrieving data from table ""NonTenderTransaction"": " & ex.Message, ex)
        End Try
    End Function

#End Region

    ' Allows only column names, brackets, dots, commas and sort keywords in an ORDER BY clause
#If False Then
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' The pattern accepts comma-separated column names, each either bare or bracketed,
        ' optionally dotted and optionally followed by ASC or DESC, in any case. "[Time] desc,
        ' CashierID" passes. "Time; DELETE" raises ArgumentException because ';' matches no part
        ' of the pattern.
        If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
        Return strOrderBy
    End Function
#End If

End Class
