' Builds SELECT statements over the twelve named columns of NORLELIA_DCCTable and fills typed row,
' table or data set objects through a SqlDataAdapter on a connection the caller supplies. The
' parameterized variants turn each SqlParameter's name, without its '@', into a column name in an
' AND-joined WHERE clause, then attach the same parameters to the command so values are bound
' rather than pasted into the SQL text. The "Like" variants compare string values with LIKE and
' other values with =. The "Sort" variants pass the caller's ORDER BY text through CheckOrderBy
' before appending it. Each query method rethrows ThreadAbortException unchanged and wraps any
' other failure in an ApplicationException that keeps the original as its inner exception.
Imports System.Collections.Generic
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbNORLELIA_DCCTable

#Region "Methods"

    ''' <summary>Get Parameter-based WHERE records</summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrNORLELIA_DCCTable
        ' Stays Nothing when no row matches, so an empty result reaches the caller as Nothing
        ' rather than as an exception.
        Dim odrData As clsDrNORLELIA_DCCTable = Nothing

        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

            ' Compile the WHERE statement based on provided parameters
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Each parameter name serves twice, as the placeholder in the SQL text and, once
                ' '@' is stripped, as the column name. This check rejects a malformed name before
                ' any SQL is built, and the catch below wraps the thrown exception.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' String values get LIKE, so % and _ in the value act as wildcards. For example,
                ' @StoreID with Value "12%" gives "[StoreID] LIKE @StoreID" and matches every
                ' StoreID that starts with 12. A string without wildcards behaves like an equality
                ' test.
                If TypeOf spParam.Value Is String Then
                    Call lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values, including DBNull.Value and Nothing, fall through to "=".
                    ' Under SQL's null rules, "= NULL" matches no row.
                    Call lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' With an empty parameter array no WHERE is added, so the query reads the whole table
            ' and the method returns its first row.
            If lstWhere.Count > 0 Then
                ' With two parameters, @StoreID and @PosID, this appends " WHERE [StoreID] LIKE
                ' @StoreID AND [PosID] = @PosID" when the StoreID value is a string and the PosID
                ' value is not.
                strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            Using objCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                ' The query is abandoned after 15 seconds. The resulting SqlException is wrapped
                ' by the catch below like any other failure.
                objCommand.CommandTimeout = 15
                ' Values reach the server only through these bound parameters, matched by name to
                ' the placeholders built above. A SqlParameter that already belongs to another
                ' command's collection makes AddRange throw, so callers need fresh parameter
                ' objects for each call.
                objCommand.Parameters.AddRange(aspParams)
                Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                    Using dtData As New clsDtNORLELIA_DCCTable
                        ' Fill opens the connection if it is closed and closes it again
                        ' afterwards. An already open connection is left open, so the caller keeps
                        ' ownership of it.
                        Call objAdapter.Fill(dtData)
                        If dtData.Rows.Count > 0 Then
                            ' The cast needs the rows made by clsDtNORLELIA_DCCTable to be
                            ' clsDrNORLELIA_DCCTable; if they are not, the resulting
                            ' InvalidCastException is wrapped by the catch. The SQL has no ORDER
                            ' BY, so when several rows match, the server decides which one comes
                            ' first.
                            odrData = DirectCast(dtData.Rows(0), clsDrNORLELIA_DCCTable)
                        End If
                    End Using
                End Using
            End Using
        Catch exAbort As Threading.ThreadAbortException
            ' Rethrowing keeps a thread abort recognizable to callers instead of burying it inside
            ' an ApplicationException.
            Throw
        Catch exError As Exception
            ' The wrapper adds the table name to the message and keeps the original exception as
            ' InnerException, so SQL error details stay reachable.
            Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataRow: Error retrieving data from table """ & "NORLELIA_DCCTable" & """: " & exError.Message, exError)
        End Try

        Return odrData
    End Function

    ''' <summary>Get all records</summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) As clsDtNORLELIA_DCCTable
        ' Assigned only inside the Using block. Every failure path leaves through the catch's
        ' Throw, so the Return below only ever sees a filled table.
        Dim otbData As clsDtNORLELIA_DCCTable

        Try
            Dim strSQL As String = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

            Using objCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                objCommand.CommandTimeout = 15
                Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                    otbData = New clsDtNORLELIA_DCCTable
                    ' When the table has no rows, the caller gets an empty table, never Nothing.
                    Call objAdapter.Fill(otbData)
                End Using
            End Using

        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataTable: Error retrieving data from table """ & "NORLELIA_DCCTable" & """: " & exError.Message, exError)
        End Try

        Return otbData
    End Function

    ''' <summary>Get all records sorted</summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDtNORLELIA_DCCTable
        Dim otbData As clsDtNORLELIA_DCCTable

        Try
            ' Checked before the SQL is built. Because the check runs inside the Try, a rejected
            ' clause reaches the caller as an ApplicationException whose InnerException is the one
            ' thrown by CheckOrderBy.
            CheckOrderBy(strOrderBy)
            ' The ORDER BY text is pasted in verbatim, not bound as a parameter. CheckOrderBy is
            ' what limits it to plain column names with ASC or DESC.
            Dim strSQL As String = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable] ORDER BY " & strOrderBy

            Using objCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                objCommand.CommandTimeout = 15
                Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                    otbData = New clsDtNORLELIA_DCCTable
                    Call objAdapter.Fill(otbData)
                End Using
            End Using

        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataTable: Error retrieving data from table """ & "NORLELIA_DCCTable" & """: " & exError.Message, exError)
        End Try

        Return otbData
    End Function

    ''' <summary>Get Parameter-based WHERE records</summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtNORLELIA_DCCTable
        Dim otbData As clsDtNORLELIA_DCCTable

        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

            ' Compile the WHERE statement based on provided parameters
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' This variant uses equality for every value, strings included. "12%" here matches
                ' only a stored value equal to "12%", unlike in the Like methods.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            Using objCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                objCommand.CommandTimeout = 15
                ' An empty parameter array adds nothing, which matches the WHERE-less SQL produced
                ' in that case.
                objCommand.Parameters.AddRange(aspParams)
                Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                    otbData = New clsDtNORLELIA_DCCTable
                    Call objAdapter.Fill(otbData)
                End Using
            End Using

        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataTable: Error retrieving data from table """ & "NORLELIA_DCCTable" & """: " & exError.Message, exError)
        End Try

        Return otbData
    End Function

    ''' <summary>Get Parameter-based WHERE records sorted</summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtNORLELIA_DCCTable
        Dim otbData As clsDtNORLELIA_DCCTable

        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

            ' Compile the WHERE statement based on provided parameters
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Same clause rule as the unsorted overload. The two differ only in the ORDER BY
                ' appended after the loop.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            ' ORDER BY has to follow the finished WHERE clause in SQL, which is why it is
            ' validated and appended only after the loop.
            CheckOrderBy(strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy

            Using objCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                objCommand.CommandTimeout = 15
                objCommand.Parameters.AddRange(aspParams)
                Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                    otbData = New clsDtNORLELIA_DCCTable
                    Call objAdapter.Fill(otbData)
                End Using
            End Using

        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataTable: Error retrieving data from table """ & "NORLELIA_DCCTable" & """: " & exError.Message, exError)
        End Try

        Return otbData
    End Function

    ''' <summary>Get Parameter-based WHERE records</summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtNORLELIA_DCCTable
        Dim otbData As clsDtNORLELIA_DCCTable

        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

            ' Compile the WHERE statement based on provided parameters
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Same string-versus-other split as GetDataRowLike. Here every matching row is
                ' kept, not just the first.
                If TypeOf spParam.Value Is String Then
                    Call lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    Call lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            Using objCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                objCommand.CommandTimeout = 15
                objCommand.Parameters.AddRange(aspParams)
                Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                    otbData = New clsDtNORLELIA_DCCTable
                    Call objAdapter.Fill(otbData)
                End Using
            End Using

        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataTable: Error retrieving data from table """ & "NORLELIA_DCCTable" & """: " & exError.Message, exError)
        End Try

        Return otbData
    End Function

    ''' <summary>Get Parameter-based WHERE records sorted</summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtNORLELIA_DCCTable
        Dim otbData As clsDtNORLELIA_DCCTable

        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

            ' Compile the WHERE statement based on provided parameters
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    ' LIKE for strings and = for everything else, as in GetDataTableLike. Only the
                    ' sort step below differs.
                    Call lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    Call lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            ' Validated after the WHERE clause is assembled. A bad clause still reaches the caller
            ' wrapped by the catch, and no command is created.
            CheckOrderBy(strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy

            Using objCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                objCommand.CommandTimeout = 15
                objCommand.Parameters.AddRange(aspParams)
                Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                    otbData = New clsDtNORLELIA_DCCTable
                    Call objAdapter.Fill(otbData)
                End Using
            End Using

        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataTable: Error retrieving data from table """ & "NORLELIA_DCCTable" & """: " & exError.Message, exError)
        End Try

        Return otbData
    End Function


    ''' <summary>Get all records</summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsNORLELIA_DCCTable
        ' Follows the same assign-inside-Using pattern as the table methods: when Fill fails, the
        ' catch throws and this variable is never returned.
        Dim odsData As clsDsNORLELIA_DCCTable

        Try
            Dim strSQL As String = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

            Using objCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                objCommand.CommandTimeout = 15
                Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                    odsData = New clsDsNORLELIA_DCCTable
                    ' The table name argument makes Fill load the rows into the data set's
                    ' table named "NORLELIA_DCCTable". Under any other name, Fill would add a new
                    ' table rather than fill the typed one.
                    Call objAdapter.Fill(odsData, "NORLELIA_DCCTable")
                End Using
            End Using

        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataSet: Error retrieving data from table """ & "NORLELIA_DCCTable" & """: " & exError.Message, exError)
        End Try

        Return odsData
    End Function

    ''' <summary>Get all records sorted</summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDsNORLELIA_DCCTable
        Dim odsData As clsDsNORLELIA_DCCTable

        Try
            ' As in GetDataTableSort, a rejected ORDER BY ends up nested inside the wrapping
            ' ApplicationException.
            CheckOrderBy(strOrderBy)
            Dim strSQL As String = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable] ORDER BY " & strOrderBy

            Using objCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                objCommand.CommandTimeout = 15
                Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                    odsData = New clsDsNORLELIA_DCCTable
                    ' Uses the same table-name mapping as GetDataSet, so the sorted rows land in
                    ' the typed table in server order.
                    Call objAdapter.Fill(odsData, "NORLELIA_DCCTable")
                End Using
            End Using

        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataSet: Error retrieving data from table """ & "NORLELIA_DCCTable" & """: " & exError.Message, exError)
        End Try

        Return odsData
    End Function

    ''' <summary>Get Parameter-based WHERE records</summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNORLELIA_DCCTable
        Dim odsData As clsDsNORLELIA_DCCTable

        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

            ' Compile the WHERE statement based on provided parameters
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Equality-only clauses, matching the parameterized GetDataTable overload. There
                ' is no LIKE variant that returns a data set.
                Call lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If

            Using objCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                objCommand.CommandTimeout = 15
                ' Attaches the parameters whose names now appear as placeholders in the WHERE
                ' text, so each value is bound rather than concatenated.
                objCommand.Parameters.AddRange(aspParams)
                Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                    odsData = New clsDsNORLELIA_DCCTable
                    Call objAdapter.Fill(odsData, "NORLELIA_DCCTable")
                End Using
            End Using

        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataSet: Error retrieving data from table """ & "NORLELIA_DCCTable" & """: " & exError.Message, exError)
        End Try

        Return odsData
    End Function

    ''' <summary>Get Parameter-based WHERE records sorted</summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNORLELIA_DCCTable
        Dim odsData As clsDsNORLELIA_DCCTable

        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"
            ' Compile the WHERE statement based on provided parameters
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                Call lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
            End If
            ' The clause text is validated here, after the WHERE loop, and concatenated directly
            ' into the SQL.
            CheckOrderBy(strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy
            Using objCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                objCommand.CommandTimeout = 15
                objCommand.Parameters.AddRange(aspParams)
                Using objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                    odsData = New clsDsNORLELIA_DCCTable
                    ' Rows are loaded into the data set's existing "NORLELIA_DCCTable" table and
                    ' sorted by the validated clause.
                    Call objAdapter.Fill(odsData, "NORLELIA_DCCTable")
                End Using
            End Using

        Catch exAbort As Threading.ThreadAbortException
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataSet: Error retrieving data from table """ & "NORLELIA_DCCTable" & """: " & exError.Message, exError)
        End Try

        Return odsData
    End Function

    ''' <summary>Accept only column lists with optional ASC/DESC in ORDER BY clauses</summary>
    Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
        ' A Nothing clause skips validation entirely, and the caller's concatenation then appends
        ' " ORDER BY " with nothing after it.
        If strOrderBy Is Nothing Then Return
        ' The pattern accepts a comma-separated list of single identifiers, each optionally in
        ' square brackets and optionally followed by ASC or DESC, in any letter case, with
        ' surrounding whitespace allowed. For example, "[TxnDate] DESC, PosID" passes.
        ' "dbo.Amount" fails because '.' is not a word character, and "Amount + 1" fails because
        ' expressions are not allowed.
        If Not Regex.IsMatch(strOrderBy, "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
            ' Throwing here stops the calling method before any command is created. The caller's
            ' catch then wraps this exception.
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        End If
    End Sub

#End Region

End Class
