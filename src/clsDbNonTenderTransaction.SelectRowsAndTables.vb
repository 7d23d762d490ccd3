' Reads rows of the NonTenderTransaction table into the typed clsDtNonTenderTransaction table and
' its clsDrNonTenderTransaction rows. Every method builds a SELECT of the same nine columns and
' may add a WHERE clause built from SqlParameter names, using equality or, in the Like variants,
' LIKE for string values. It may also add an ORDER BY string, which CheckOrderBy first checks
' against astrOrderByColumns. It then opens a connection from Settings.RmsConnectionString, fills
' a new typed table through a SqlDataAdapter, and returns either the table or its first row. The
' only shared state is that read-only column list. Failures come back as an ApplicationException
' wrapping the original exception, while ThreadAbortException passes through unchanged.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNonTenderTransaction

#Region " Public Methods "

    ' Methods for retrieving data from the database

#Region " Fill Data Row "

    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrNonTenderTransaction

        ' Declare Variables.
        Dim drNonTenderTransaction As clsDrNonTenderTransaction = Nothing

        ' The '@' check and the SQL building sit inside this Try. An invalid parameter name is
        ' therefore caught by the general Catch below and re-thrown wrapped in the "Error
        ' retrieving data" message, with the '@' message as the inner exception.
        Try

            Dim astrSearchConditions As New List(Of String)
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [TransactionType], [BatchNumber]," & _
             " [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID]" & _
             " FROM [NonTenderTransaction]"

            For Each spParam As SqlParameter In aspParams
                ' Each parameter name is used twice: once as the placeholder in the SQL text and,
                ' with its '@' removed, as the column name. A name without '@' would not work as a
                ' SQL parameter placeholder, so it is rejected before any SQL is sent.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                ' Trim("@"c) removes '@' from both ends of the name, so "@BatchNumber" becomes
                ' "[BatchNumber] = @BatchNumber". The parameter name must therefore spell a real
                ' column of the table, or the server rejects the query.
                astrSearchConditions.Add( _
                 "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' With no conditions the WHERE keyword is left out entirely, because a bare "WHERE"
            ' would be invalid SQL.
            If astrSearchConditions.Count > 0 Then
                strSql &= " WHERE " & Join(astrSearchConditions.ToArray, " AND ")
            End If

            ' The Using block disposes the connection even when Open or Fill throws, so the error
            ' path does not leave it open.
            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmdSelect As New SqlCommand(strSql, cnDb)
                    ' CommandTimeout is in seconds. A query running longer than 15 seconds raises
                    ' a SqlException, which the general Catch wraps.
                    cmdSelect.CommandTimeout = 15
                    ' The caller's SqlParameter objects are attached as given. Their names match
                    ' the placeholders exactly because both the placeholders and these parameters
                    ' come from the same ParameterName values.
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using daNonTenderTransaction As New SqlDataAdapter(cmdSelect)
                        Using dtNonTenderTransaction As New clsDtNonTenderTransaction
                            ' Fill loads every returned row into the typed table, matching result
                            ' columns to the table's columns by name.
                            daNonTenderTransaction.Fill(dtNonTenderTransaction)
                            If dtNonTenderTransaction.Rows.Count > 0 Then
                                ' The cast depends on the typed table producing
                                ' clsDrNonTenderTransaction rows. If it does not, an
                                ' InvalidCastException results, and the Catch below wraps it.
                                drNonTenderTransaction = CType(dtNonTenderTransaction.Rows(0), clsDrNonTenderTransaction)
                            End If
                        End Using
                    End Using
                End Using
                ' The explicit Close runs only on success. End Using still disposes the connection
                ' when an earlier step throws.
                cnDb.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' An asp.net response.redirect fires a ThreadAbortException,
            '  so we need to re-throw it so .net handles it properly.
            Throw

        Catch ex As Exception

            ' Throw an error.
            Throw New ApplicationException( _
             "clsDbNonTenderTransaction.GetDataRow: Error retrieving data" & _
             " from table ""NonTenderTransaction"": " & _
             ex.Message, _
             ex)

        End Try

        ' Return the DataRow.
        Return drNonTenderTransaction

    End Function

    Friend Shared Function GetDataRowLike( _
     ByVal ParamArray aspParams() As SqlParameter _
      ) As clsDrNonTenderTransaction

        ' Declare Variables.
        Dim drNonTenderTransaction As clsDrNonTenderTransaction = Nothing

        Try

            Dim astrSearchConditions As New List(Of String)
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [TransactionType], [BatchNumber]," & _
             " [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID]" & _
             " FROM [NonTenderTransaction]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                ' The test looks at the runtime type of Value. Nothing and DBNull.Value are not
                ' String, so they fall to the = branch, and an Integer such as 5 also uses =.
                If TypeOf spParam.Value Is String Then
                    astrSearchConditions.Add( _
                     "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrSearchConditions.Add( _
                     "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If astrSearchConditions.Count > 0 Then
                strSql &= " WHERE " & Join(astrSearchConditions.ToArray, " AND ")
            End If

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmdSelect As New SqlCommand(strSql, cnDb)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using daNonTenderTransaction As New SqlDataAdapter(cmdSelect)
                        Using dtNonTenderTransaction As New clsDtNonTenderTransaction
                            daNonTenderTransaction.Fill(dtNonTenderTransaction)
                            If dtNonTenderTransaction.Rows.Count > 0 Then
                                drNonTenderTransaction = CType(dtNonTenderTransaction.Rows(0), clsDrNonTenderTransaction)
                            End If
                        End Using
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' An asp.net response.redirect fires a ThreadAbortException,
            '  so we need to re-throw it so .net handles it properly.
            Throw

        Catch ex As Exception

            ' Throw an error.
            Throw New ApplicationException( _
             "clsDbNonTenderTransaction.GetDataRow: Error retrieving data" & _
             " from table ""NonTenderTransaction"": " & _
             ex.Message, _
             ex)

        End Try

        ' Return the DataRow.
        Return drNonTenderTransaction

    End Function

    ''' <summary>
    ''' Looks up a single row by its ID column using a fixed WHERE clause, so no parameter-name
    ''' rules apply. It returns Nothing when no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrNonTenderTransaction

        ' Declare Variables.
        Dim drNonTenderTransaction As clsDrNonTenderTransaction = Nothing

        Try

            Dim strSql As String = _
             "SELECT [ID], [StoreID], [TransactionType], [BatchNumber]," & _
             " [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID]" & _
             " FROM [NonTenderTransaction]" & _
             " WHERE [ID] = @ID"
            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmdSelect As New SqlCommand(strSql, cnDb)
                    cmdSelect.CommandTimeout = 15
                    ' AddWithValue infers the SQL Int type from the VB Integer argument, so the ID
                    ' is passed as a typed parameter rather than as text in the SQL.
                    cmdSelect.Parameters.AddWithValue("@ID", intID)
                    Using daNonTenderTransaction As New SqlDataAdapter(cmdSelect)
                        Using dtNonTenderTransaction As New clsDtNonTenderTransaction
                            daNonTenderTransaction.Fill(dtNonTenderTransaction)
                            If dtNonTenderTransaction.Rows.Count > 0 Then
                                drNonTenderTransaction = CType(dtNonTenderTransaction.Rows(0), clsDrNonTenderTransaction)
                            End If
                        End Using
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' An asp.net response.redirect fires a ThreadAbortException,
            '  so we need to re-throw it so .net handles it properly.
            Throw

        Catch ex As Exception

            ' Throw an error.
            Throw New ApplicationException( _
             "clsDbNonTenderTransaction.GetDataRow: Error retrieving data" & _
             " from table ""NonTenderTransaction"": " & _
             ex.Message, _
             ex)

        End Try

        ' Return the DataRow.
        Return drNonTenderTransaction

    End Function

#End Region

#Region " Fill Data Table "

#Region " Fill Data Table "

    ''' <summary>
    ''' Returns every row of the table, unfiltered and unsorted, in a new typed table that may be
    ''' empty. The variable is assigned only inside the Try, but every Catch re-throws, so the
    ''' Return is reached only after a successful Fill.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtNonTenderTransaction

        ' Declare Variables.
        Dim dtNonTenderTransaction As clsDtNonTenderTransaction

        Try

            Dim strSql As String = _
             "SELECT [ID], [StoreID], [TransactionType], [BatchNumber]," & _
             " [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID]" & _
             " FROM [NonTenderTransaction]"
            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmdSelect As New SqlCommand(strSql, cnDb)
                    cmdSelect.CommandTimeout = 15
                    Using daNonTenderTransaction As New SqlDataAdapter(cmdSelect)
                        ' The table is created without a Using block because it is handed back to
                        ' the caller, who owns it from then on.
                        dtNonTenderTransaction = New clsDtNonTenderTransaction()
                        daNonTenderTransaction.Fill(dtNonTenderTransaction)
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' An asp.net response.redirect fires a ThreadAbortException,
            '  so we need to re-throw it so .net handles it properly.
            Throw

        Catch ex As Exception

            ' Throw an error.
            Throw New ApplicationException( _
             "clsDbNonTenderTransaction.GetDataTable: Error retrieving data" & _
             " from table ""NonTenderTransaction"": " & _
             ex.Message, _
             ex)

        End Try

        ' Return the DataTable.
        Return dtNonTenderTransaction

    End Function

    ''' <summary>
    ''' Returns the whole table sorted by strOrderBy. A call that passes only an order string binds
    ''' to this overload rather than to the ParamArray one, because Visual Basic prefers an exact
    ''' match over an empty ParamArray expansion.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String _
      ) As clsDtNonTenderTransaction

        ' Declare Variables.
        Dim dtNonTenderTransaction As clsDtNonTenderTransaction

        Try

            ' CheckOrderBy runs while the SQL string is being built, before the connection opens.
            ' A rejected order string therefore never reaches the database and surfaces as the
            ' wrapped ApplicationException from the Catch below.
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [TransactionType], [BatchNumber]," & _
             " [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID]" & _
             " FROM [NonTenderTransaction] ORDER BY " & CheckOrderBy(strOrderBy)
            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmdSelect As New SqlCommand(strSql, cnDb)
                    cmdSelect.CommandTimeout = 15
                    Using daNonTenderTransaction As New SqlDataAdapter(cmdSelect)
                        dtNonTenderTransaction = New clsDtNonTenderTransaction()
                        daNonTenderTransaction.Fill(dtNonTenderTransaction)
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' An asp.net response.redirect fires a ThreadAbortException,
            '  so we need to re-throw it so .net handles it properly.
            Throw

        Catch ex As Exception

            ' Throw an error.
            Throw New ApplicationException( _
             "clsDbNonTenderTransaction.GetDataTable: Error retrieving data" & _
             " from table ""NonTenderTransaction"": " & _
             ex.Message, _
             ex)

        End Try

        ' Return the DataTable.
        Return dtNonTenderTransaction

    End Function

    ''' <summary>
    ''' The table form of the parameter GetDataRow. It returns all rows matching every parameter,
    ''' combined with AND, or the whole table when no parameters are given. A call passing an
    ''' Integer binds to the intID overload instead of this one.
    ''' </summary>
    Friend Shared Function GetDataTable( _
     ByVal ParamArray aspParams() As SqlParameter _
      ) As clsDtNonTenderTransaction

        ' Declare Variables.
        Dim dtNonTenderTransaction As clsDtNonTenderTransaction

        Try

            Dim astrSearchConditions As New List(Of String)
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [TransactionType], [BatchNumber]," & _
             " [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID]" & _
             " FROM [NonTenderTransaction]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                astrSearchConditions.Add( _
                 "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If astrSearchConditions.Count > 0 Then
                strSql &= " WHERE " & Join(astrSearchConditions.ToArray, " AND ")
            End If

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmdSelect As New SqlCommand(strSql, cnDb)
                    cmdSelect.CommandTimeout = 15
                    ' The caller's parameter objects are added to this command as they are, so
                    ' their names and values must already be final when the method is called.
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using daNonTenderTransaction As New SqlDataAdapter(cmdSelect)
                        dtNonTenderTransaction = New clsDtNonTenderTransaction
                        daNonTenderTransaction.Fill(dtNonTenderTransaction)
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' An asp.net response.redirect fires a ThreadAbortException,
            '  so we need to re-throw it so .net handles it properly.
            Throw

        Catch ex As Exception

            ' Throw an error.
            Throw New ApplicationException( _
             "clsDbNonTenderTransaction.GetDataTable: Error retrieving data" & _
             " from table ""NonTenderTransaction"": " & _
             ex.Message, _
             ex)

        End Try

        ' Return the DataTable.
        Return dtNonTenderTransaction

    End Function

    ''' <summary>
    ''' Filters like the parameter GetDataTable, then sorts. The WHERE clause is appended first and
    ''' ORDER BY second, because SQL requires that order. The order string is checked the same way
    ''' as in the one-argument GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal ParamArray aspParams() As SqlParameter _
      ) As clsDtNonTenderTransaction

        ' Declare Variables.
        Dim dtNonTenderTransaction As clsDtNonTenderTransaction

        Try

            Dim astrSearchConditions As New List(Of String)
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [TransactionType], [BatchNumber]," & _
             " [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID]" & _
             " FROM [NonTenderTransaction]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                astrSearchConditions.Add( _
                 "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If astrSearchConditions.Count > 0 Then
                strSql &= " WHERE " & Join(astrSearchConditions.ToArray, " AND ")
            End If

            ' Sorting is appended after the optional WHERE clause, so an empty parameter list
            ' yields "... FROM [NonTenderTransaction] ORDER BY ...".
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmdSelect As New SqlCommand(strSql, cnDb)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using daNonTenderTransaction As New SqlDataAdapter(cmdSelect)
                        dtNonTenderTransaction = New clsDtNonTenderTransaction
                        daNonTenderTransaction.Fill(dtNonTenderTransaction)
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' An asp.net response.redirect fires a ThreadAbortException,
            '  so we need to re-throw it so .net handles it properly.
            Throw

        Catch ex As Exception

            ' Throw an error.
            Throw New ApplicationException( _
             "clsDbNonTenderTransaction.GetDataTable: Error retrieving data" & _
             " from table ""NonTenderTransaction"": " & _
             ex.Message, _
             ex)

        End Try

        ' Return the DataTable.
        Return dtNonTenderTransaction

    End Function

    Friend Shared Function GetDataTableLike( _
     ByVal ParamArray aspParams() As SqlParameter _
      ) As clsDtNonTenderTransaction

        ' Declare Variables.
        Dim dtNonTenderTransaction As clsDtNonTenderTransaction

        Try

            Dim astrSearchConditions As New List(Of String)
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [TransactionType], [BatchNumber]," & _
             " [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID]" & _
             " FROM [NonTenderTransaction]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                ' Only the value's type selects LIKE, so a string value with no % or _ is still
                ' compared through LIKE, not =.
                If TypeOf spParam.Value Is String Then
                    astrSearchConditions.Add( _
                     "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrSearchConditions.Add( _
                     "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If astrSearchConditions.Count > 0 Then
                strSql &= " WHERE " & Join(astrSearchConditions.ToArray, " AND ")
            End If

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmdSelect As New SqlCommand(strSql, cnDb)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using daNonTenderTransaction As New SqlDataAdapter(cmdSelect)
                        dtNonTenderTransaction = New clsDtNonTenderTransaction
                        daNonTenderTransaction.Fill(dtNonTenderTransaction)
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' An asp.net response.redirect fires a ThreadAbortException,
            '  so we need to re-throw it so .net handles it properly.
            Throw

        Catch ex As Exception

            ' Throw an error.
            Throw New ApplicationException( _
             "clsDbNonTenderTransaction.GetDataTable: Error retrieving data" & _
             " from table ""NonTenderTransaction"": " & _
             ex.Message, _
             ex)

        End Try

        ' Return the DataTable.
        Return dtNonTenderTransaction

    End Function

    ''' <summary>
    ''' Combines GetDataTableLike's filtering with sorting. The LIKE or = conditions are joined with
    ''' AND, and then the checked ORDER BY is appended after them.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort( _
     ByVal strOrderBy As String, _
     ByVal ParamArray aspParams() As SqlParameter _
      ) As clsDtNonTenderTransaction

        ' Declare Variables.
        Dim dtNonTenderTransaction As clsDtNonTenderTransaction

        Try

            Dim astrSearchConditions As New List(Of String)
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [TransactionType], [BatchNumber]," & _
             " [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID]" & _
             " FROM [NonTenderTransaction]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    astrSearchConditions.Add( _
                     "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrSearchConditions.Add( _
                     "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If astrSearchConditions.Count > 0 Then
                strSql &= " WHERE " & Join(astrSearchConditions.ToArray, " AND ")
            End If

            ' The order string is checked here, after the WHERE text is built but still before the
            ' connection opens. An invalid value therefore still fails without querying.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmdSelect As New SqlCommand(strSql, cnDb)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using daNonTenderTransaction As New SqlDataAdapter(cmdSelect)
                        dtNonTenderTransaction = New clsDtNonTenderTransaction
                        daNonTenderTransaction.Fill(dtNonTenderTransaction)
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' An asp.net response.redirect fires a ThreadAbortException,
            '  so we need to re-throw it so .net handles it properly.
            Throw

        Catch ex As Exception

            ' Throw an error.
            Throw New ApplicationException( _
             "clsDbNonTenderTransaction.GetDataTable: Error retrieving data" & _
             " from table ""NonTenderTransaction"": " & _
             ex.Message, _
             ex)

        End Try

        ' Return the DataTable.
        Return dtNonTenderTransaction

    End Function

    ''' <summary>
    ''' The table form of GetDataRow(intID). It returns every row whose ID equals intID, or an empty
    ''' typed table when none match.
    ''' </summary>
    Friend Shared Function GetDataTable( _
     ByVal intID As Integer _
      ) As clsDtNonTenderTransaction

        ' Declare Variables.
        Dim dtNonTenderTransaction As clsDtNonTenderTransaction

        Try

            Dim strSql As String = _
             "SELECT [ID], [StoreID], [TransactionType], [BatchNumber]," & _
             " [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID]" & _
             " FROM [NonTenderTransaction]" & _
             " WHERE [ID] = @ID"
            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmdSelect As New SqlCommand(strSql, cnDb)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddWithValue("@ID", intID)
                    Using daNonTenderTransaction As New SqlDataAdapter(cmdSelect)
                        dtNonTenderTransaction = New clsDtNonTenderTransaction()
                        daNonTenderTransaction.Fill(dtNonTenderTransaction)
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' An asp.net response.redirect fires a ThreadAbortException,
            '  so we need to re-throw it so .net handles it properly.
            Throw

        Catch ex As Exception

            ' Throw an error.
            Throw New ApplicationException( _
             "clsDbNonTenderTransaction.GetDataTable: Error retrieving data" & _
             " from table ""NonTenderTransaction"": " & _
             ex.Message, _
             ex)

        End Try

        ' Return the DataTable.
        Return dtNonTenderTransaction

    End Function

    ''' <summary>
    ''' Same ID filter as GetDataTable(intID), with the checked ORDER BY appended after the WHERE
    ''' clause. Note that strOrderBy comes first in the argument list.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal intID As Integer _
      ) As clsDtNonTenderTransaction

        ' Declare Variables.
        Dim dtNonTenderTransaction As clsDtNonTenderTransaction

        Try

            ' The ORDER BY text is concatenated into the SQL rather than passed as a parameter,
            ' because SQL parameters cannot stand for column names. CheckOrderBy is therefore the
            ' only check on this part of the text.
            Dim strSql As String = _
             "SELECT [ID], [StoreID], [TransactionType], [BatchNumber]," & _
             " [Time], [CashierID], [Comment], [DBTimeStamp], [ReasonCodeID]" & _
             " FROM [NonTenderTransaction]" & _
             " WHERE [ID] = @ID" & _
             " ORDER BY " & CheckOrderBy(strOrderBy)
            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmdSelect As New SqlCommand(strSql, cnDb)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddWithValue("@ID", intID)
                    Using daNonTenderTransaction As New SqlDataAdapter(cmdSelect)
                        dtNonTenderTransaction = New clsDtNonTenderTransaction()
                        daNonTenderTransaction.Fill(dtNonTenderTransaction)
                    End Using
                End Using
                cnDb.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' An asp.net response.redirect fires a ThreadAbortException,
            '  so we need to re-throw it so .net handles it properly.
            Throw

        Catch ex As Exception

            ' Throw an error.
            Throw New ApplicationException( _
             "clsDbNonTenderTransaction.GetDataTable: Error retrieving data" & _
             " from table ""NonTenderTransaction"": " & _
             ex.Message, _
             ex)

        End Try

        ' Return the DataTable.
        Return dtNonTenderTransaction

    End Function

#End Region

#End Region

#End Region

#Region " Private Methods "

    ' Columns that may appear in an ORDER BY clause.
    Private Shared ReadOnly astrOrderByColumns() As String = { _
     "ID", "StoreID", "TransactionType", "BatchNumber", _
     "Time", "CashierID", "Comment", "DBTimeStamp", "ReasonCodeID"}

    ' Accepts only known columns, each optionally followed by ASC or DESC.
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String

        ' An empty string passes this test but is rejected further down: splitting "" on commas
        ' yields one empty item, which has zero words.
        If strOrderBy Is Nothing Then
            Throw New ApplicationException("Invalid ORDER BY clause.")
        End If

        ' Each comma-separated item is checked on its own. A trailing or doubled comma, such as
        ' "ID,", produces an empty item and rejects the whole clause.
        For Each strItem As String In strOrderBy.Split(","c)
            ' Only spaces and tabs separate words, and RemoveEmptyEntries lets several spaces act
            ' as one. A line break is not a separator here, so it stays inside a word, and that
            ' word then fails the column match.
            Dim astrWords() As String = strItem.Trim().Split( _
             New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            ' An item must be a column name, optionally followed by a direction. For example,
            ' "Time DESC" has two words and passes, while "Time DESC NULLS" has three and is
            ' rejected.
            If astrWords.Length < 1 OrElse astrWords.Length > 2 Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            Dim strColumn As String = astrWords(0)
            ' Square brackets are removed only for the comparison, and only when something lies
            ' between them. So "[ID]" is checked as "ID", while "[]" and "[ID" keep their brackets
            ' and fail the column match.
            If strColumn.Length > 2 AndAlso strColumn.StartsWith("[") AndAlso strColumn.EndsWith("]") Then
                strColumn = strColumn.Substring(1, strColumn.Length - 2)
            End If

            Dim blnKnown As Boolean = False
            ' Matching is ordinal and ignores case, so "storeid" and "STOREID" are both accepted
            ' as StoreID.
            For Each strKnown As String In astrOrderByColumns
                If String.Equals(strKnown, strColumn, StringComparison.OrdinalIgnoreCase) Then
                    blnKnown = True
                    Exit For
                End If
            Next
            If Not blnKnown Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            ' A second word must be ASC or DESC in any letter case. Anything else, such as "Time
            ' DOWN", rejects the whole clause.
            If astrWords.Length = 2 AndAlso _
             Not String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) AndAlso _
             Not String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase) Then
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
        Next

        ' The original string is returned unchanged, including its brackets, case and spacing,
        ' once every item has passed. For example, "Time DESC, [CashierID]" passes: "Time" is
        ' known and "DESC" is allowed, and " [CashierID]" is trimmed and unbracketed to
        ' "CashierID", which is known.
        Return strOrderBy

    End Function

#End Region

End Class
