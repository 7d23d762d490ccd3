' Reads rows of the VoucherEntry table over a connection and transaction supplied by the caller,
' and returns them as one typed row, a typed table or a typed dataset. Every method selects the
' same ten columns and differs only in its filter and in any ORDER BY text added at the end. The
' filter is none, a single ID, or a WHERE clause built from a parameter list. Each parameter's
' name, once its '@' is stripped, becomes the column it tests, and the same parameter objects are
' then attached to the command. Fill opens a closed connection and closes it again afterwards, but
' leaves an already open connection open for the caller.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbVoucherEntry

    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrVoucherEntry
        Dim drRow As clsDrVoucherEntry = Nothing
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID] " & "FROM [VoucherEntry]"
            For Each param As SqlParameter In aspParams
                ' The name does double duty: trimmed, it is the column name, and untrimmed, it is
                ' the placeholder. A name without '@' therefore cannot produce a valid pair. This
                ' exception is itself caught by the general handler below and wrapped a second
                ' time.
                If param.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                ' A Nothing or DBNull value is not a String, so it takes the = branch. Under SQL
                ' Server's default null handling, "[col] = NULL" matches no rows.
                If TypeOf param.Value Is String Then
                    ' Trim strips '@' from both ends of the name. "@Amount" therefore yields the
                    ' column [Amount] and keeps "@Amount" as the placeholder.
                    lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
                Else
                    lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
                End If
            Next param
            ' Join puts AND between the clauses, so every condition must hold. With no parameters
            ' the list stays empty, no WHERE is added, and the whole table is read.
            If lstWhere.Count > 0 Then strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Fifteen seconds applies to each command here, in place of the provider's default
                ' timeout.
                cmdCommand.CommandTimeout = 15
                ' The caller's own parameter objects are attached, so their names must match the
                ' placeholders written into the WHERE text above.
                cmdCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    Using odDataTable As New clsDtVoucherEntry
                        ' The typed table receives the columns in the order of the SELECT list.
                        ' The row taken from it is cast to the typed row class.
                        daAdapter.Fill(odDataTable)
                        If odDataTable.Rows.Count > 0 Then drRow = CType(odDataTable.Rows(0), clsDrVoucherEntry)
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Every other failure, whether SQL, connection or the '@' check, is reported as an
            ' ApplicationException that keeps the original message and inner exception.
            Throw New ApplicationException("clsDbVoucherEntry.GetDataRow: Error retrieving data from table ""VoucherEntry"": " & ex.Message, ex)
        End Try
        Return drRow
    End Function

    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrVoucherEntry
        Dim drRow As clsDrVoucherEntry = Nothing
        Try
            Dim strSQL As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID] " & "FROM [VoucherEntry] " & _
            "WHERE [ID] = @ID"
            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so the ID is sent as
                ' a typed value and not spliced into the text.
                cmdCommand.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    Using odDataTable As New clsDtVoucherEntry
                        daAdapter.Fill(odDataTable)
                        If odDataTable.Rows.Count > 0 Then drRow = CType(odDataTable.Rows(0), clsDrVoucherEntry)
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataRow: Error retrieving data from table ""VoucherEntry"": " & ex.Message, ex)
        End Try
        Return drRow
    End Function

    ''' <summary>
    ''' Reads the entire table with no filter and no ordering.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtVoucherEntry
        Dim odDataTable As clsDtVoucherEntry
        Try
            Dim strSQL As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID] FROM [VoucherEntry]"
            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    ' The table is created inside the Try. Any failure leaves the method by the
                    ' Catch, so the Return below is reached only after both construction and Fill
                    ' succeed.
                    odDataTable = New clsDtVoucherEntry
                    daAdapter.Fill(odDataTable)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataTable: Error retrieving data from table ""VoucherEntry"": " & ex.Message, ex)
        End Try
        Return odDataTable
    End Function

    ''' <summary>
    ''' Same as the unfiltered read, but sorted by strOrderBy. That text is placed into the
    ''' statement exactly as given, so it must be a complete ORDER BY list such as "[Date] DESC,
    ''' [ID]".
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtVoucherEntry
        Dim odDataTable As clsDtVoucherEntry
        Try
            Dim strSQL As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID] FROM [VoucherEntry] " & _
            "ORDER BY " & strOrderBy
            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    odDataTable = New clsDtVoucherEntry
                    daAdapter.Fill(odDataTable)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataTable: Error retrieving data from table ""VoucherEntry"": " & ex.Message, ex)
        End Try
        Return odDataTable
    End Function

    ''' <summary>
    ''' Returns all rows where every parameter's column equals its value. Unlike the LIKE variants,
    ''' String values are compared with =, so a value such as "12%" matches only that literal text.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtVoucherEntry
        Dim odDataTable As clsDtVoucherEntry
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID] " & "FROM [VoucherEntry]"
            For Each param As SqlParameter In aspParams
                If param.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                ' Each parameter becomes one "[column] = @name" clause. @VoucherID = 7 gives
                ' "[VoucherID] = @VoucherID".
                lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
            Next param
            If lstWhere.Count > 0 Then strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    odDataTable = New clsDtVoucherEntry
                    daAdapter.Fill(odDataTable)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataTable: Error retrieving data from table ""VoucherEntry"": " & ex.Message, ex)
        End Try
        Return odDataTable
    End Function

    ''' <summary>
    ''' Combines the equality filter from the parameter list with caller-supplied sort text.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtVoucherEntry
        Dim odDataTable As clsDtVoucherEntry
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID] " & "FROM [VoucherEntry]"
            For Each param As SqlParameter In aspParams
                If param.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
            Next param
            If lstWhere.Count > 0 Then strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' ORDER BY is appended after the optional WHERE because SQL requires that order. With
            ' no parameters the statement goes straight from FROM to ORDER BY.
            strSQL += " ORDER BY " & strOrderBy

            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    odDataTable = New clsDtVoucherEntry
                    daAdapter.Fill(odDataTable)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataTable: Error retrieving data from table ""VoucherEntry"": " & ex.Message, ex)
        End Try
        Return odDataTable
    End Function

    ''' <summary>
    ''' Same filtering as GetDataRowLike, with LIKE for String values and = otherwise, but it
    ''' returns every matching row in a table instead of only the first.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtVoucherEntry
        Dim odDataTable As clsDtVoucherEntry
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID] " & "FROM [VoucherEntry]"
            For Each param As SqlParameter In aspParams
                If param.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                ' The choice between LIKE and = depends on the runtime type of each value, not on
                ' the column. An Integer stored in a parameter for a text column is still compared
                ' with =.
                If TypeOf param.Value Is String Then
                    lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
                Else
                    lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
                End If
            Next param
            ' With no parameters this returns the whole table, just like the unfiltered
            ' GetDataTable.
            If lstWhere.Count > 0 Then strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    odDataTable = New clsDtVoucherEntry
                    daAdapter.Fill(odDataTable)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataTable: Error retrieving data from table ""VoucherEntry"": " & ex.Message, ex)
        End Try
        Return odDataTable
    End Function

    ''' <summary>
    ''' The LIKE-or-equals filter with caller-supplied sort text added after the WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtVoucherEntry
        Dim odDataTable As clsDtVoucherEntry
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID] " & "FROM [VoucherEntry]"
            For Each param As SqlParameter In aspParams
                If param.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                If TypeOf param.Value Is String Then
                    lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
                Else
                    lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
                End If
            Next param
            If lstWhere.Count > 0 Then strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' strOrderBy is added without a check, so an empty string leaves "ORDER BY" with
            ' nothing after it, and Fill then fails. That failure reaches the caller as the
            ' wrapped ApplicationException.
            strSQL += " ORDER BY " & strOrderBy

            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    odDataTable = New clsDtVoucherEntry
                    daAdapter.Fill(odDataTable)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataTable: Error retrieving data from table ""VoucherEntry"": " & ex.Message, ex)
        End Try
        Return odDataTable
    End Function

    ''' <summary>
    ''' Filters by ID like GetDataRow but returns a typed table, which is empty when nothing
    ''' matches, instead of a row or Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtVoucherEntry
        Dim odDataTable As clsDtVoucherEntry
        Try
            Dim strSQL As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID] FROM [VoucherEntry] " & _
            "WHERE [ID] = @ID"
            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    odDataTable = New clsDtVoucherEntry
                    daAdapter.Fill(odDataTable)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataTable: Error retrieving data from table ""VoucherEntry"": " & ex.Message, ex)
        End Try
        Return odDataTable
    End Function

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtVoucherEntry
        Dim odDataTable As clsDtVoucherEntry
        Try
            Dim strSQL As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID] FROM [VoucherEntry] " & _
            "WHERE [ID] = @ID " & _
            "ORDER BY " & strOrderBy
            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    odDataTable = New clsDtVoucherEntry
                    daAdapter.Fill(odDataTable)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataTable: Error retrieving data from table ""VoucherEntry"": " & ex.Message, ex)
        End Try
        Return odDataTable
    End Function

    ''' <summary>
    ''' Reads the whole table into a typed dataset. Fill with the name "VoucherEntry" puts the rows
    ''' into the dataset table of that name, and Fill creates that table if the dataset does not
    ''' already contain it.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsVoucherEntry
        Dim odDataSet As clsDsVoucherEntry
        Try
            Dim strSQL As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID] FROM [VoucherEntry]"
            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    odDataSet = New clsDsVoucherEntry
                    ' The table name passed here decides which DataTable in the dataset receives
                    ' the rows. Callers must read them back under "VoucherEntry".
                    daAdapter.Fill(odDataSet, "VoucherEntry")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataSet: Error retrieving data from table ""VoucherEntry"": " & ex.Message, ex)
        End Try
        Return odDataSet
    End Function

    ''' <summary>
    ''' Unfiltered read into a typed dataset, sorted by the caller's ORDER BY text placed verbatim
    ''' into the statement.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsVoucherEntry
        Dim odDataSet As clsDsVoucherEntry
        Try
            Dim strSQL As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID] FROM [VoucherEntry] " & _
            "ORDER BY " & strOrderBy
            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    odDataSet = New clsDsVoucherEntry
                    daAdapter.Fill(odDataSet, "VoucherEntry")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataSet: Error retrieving data from table ""VoucherEntry"": " & ex.Message, ex)
        End Try
        Return odDataSet
    End Function

    ''' <summary>
    ''' Equality filter from the parameter list, as in the matching GetDataTable overload, with the
    ''' rows placed in the dataset's "VoucherEntry" table. String values are compared with =, not
    ''' LIKE.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsVoucherEntry
        Dim odDataSet As clsDsVoucherEntry
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [VoucherID], [TransactionEntryID], [TenderEntryID], [Date], [Amount], [DBTimeStamp], [TransactionNumber], [voucheronlineID] " & "FROM [VoucherEntry]"
            For Each param As SqlParameter In aspParams
                If param.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
            Next param
            ' As in the other overloads, an empty parameter list adds no WHERE clause and reads
            ' every row.
            If lstWhere.Count > 0 Then strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    odDataSet = New clsDsVoucherEntry
                    ' Rows go into the "VoucherEntry" table of the new typed dataset, and only
                    ' that dataset is returned.
                    daAdapter.Fill(odDataSet, "VoucherEntry")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucherEntry.GetDataSet: Error retrieving data from table ""VoucherEntry"": " & ex.Message, ex)
        End Try
        Return odDataSet
    End Function

End Class
