' Reads rows of the SupplierList table through a caller-supplied connection and transaction, and
' returns them as one row, a filled typed table or a filled typed data set. Every method builds
' one SELECT over the same nine columns. Some add a WHERE clause built from parameter names, and
' some add an ORDER BY checked against a column-list pattern. Each then runs the command through a
' SqlDataAdapter inside nested Using blocks. Parameter-driven filters turn each parameter name,
' minus its '@', into a column name, so callers choose the filtered columns by how they name their
' parameters. Any failure other than a thread abort reaches the caller as an ApplicationException
' that carries the table name and the original exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbSupplierList

#Region " Shared Functions "

#Region " Row Retrieval Functions "

#Region " Row Retrieval By Multiple Parameters "

    ''' <summary>
    ''' Returns the first SupplierList row that matches every supplied parameter, comparing string
    ''' values with LIKE and all other values with equality, or Nothing when no row matches. Called
    ''' with no parameters, it reads the whole table and keeps only the first row.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrSupplierList

        Dim drSupplierList As clsDrSupplierList = Nothing
        Dim astrWhereConditions As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String
        Dim cmSQL As SqlCommand
        Dim daDataAdapter As SqlDataAdapter
        Dim dtblSupplierList As clsDtSupplierList

        Try

            ' Collects one condition per parameter; they are later joined with AND, so a row must
            ' satisfy every condition to match.
            astrWhereConditions = New List(Of String)

            ' Create The Basic SELECT Statement
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] " & _
             "FROM [SupplierList]"

            ' Add Any Parameters Used As Search Criteria

            For Each spParam In aspParams
                ' The name is used twice: as the placeholder in the SQL text and, once trimmed, as
                ' the column name. The check therefore guards both uses. This throw sits inside
                ' the Try, so the caller receives it wrapped by the general catch below.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The value's runtime type picks the operator. A value of "Acme%" makes the % a
                ' wildcard that matches any text beginning with Acme, while an Integer or DBNull
                ' value takes the equality branch.
                If TypeOf spParam.Value Is String Then
                    ' Trim strips '@' from both ends of the name, so "@ItemID" yields the
                    ' condition [ItemID] LIKE @ItemID. The value itself stays in the parameter and
                    ' never enters the SQL text.
                    astrWhereConditions.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] LIKE " & spParam.ParameterName)
                Else
                    astrWhereConditions.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Skipping an empty list avoids a bare WHERE. With @ItemID=5 and @SupplierID=2, the
            ' statement gains WHERE [ItemID] = @ItemID AND [SupplierID] = @SupplierID.
            If astrWhereConditions.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhereConditions.ToArray, " AND ")
            End If

            ' Create The SqlCommand Object And Attach Any Parameters
            cmSQL = New SqlCommand(strSQL, scConnection, stTransaction)
            ' Passing stTransaction makes the command run inside the caller's transaction.
            ' SqlClient requires that transaction to have been started on scConnection, otherwise
            ' executing the command fails.
            Using cmSQL
                ' The timeout is in seconds, so a query still running after 15 seconds raises a
                ' SqlException, which the general catch wraps.
                cmSQL.CommandTimeout = 15
                ' The caller's own parameter objects are attached, so their names must match the
                ' placeholders written into the WHERE text above. A SqlParameter already held by
                ' another command's collection cannot be added and throws here.
                cmSQL.Parameters.AddRange(aspParams)

                ' Create The SqlDataAdapter And Dataset
                daDataAdapter = New SqlDataAdapter(cmSQL)
                Using daDataAdapter
                    dtblSupplierList = New clsDtSupplierList
                    Using dtblSupplierList
                        ' Fill opens scConnection if it is closed and returns it to its earlier
                        ' state afterwards; result columns map onto the typed table's columns by
                        ' name.
                        daDataAdapter.Fill(dtblSupplierList)
                        ' Only the first row is kept. With no ORDER BY in this query, which row
                        ' comes first is up to the server.
                        If dtblSupplierList.Rows.Count > 0 Then drSupplierList = dtblSupplierList.Rows(0)
                    End Using ' dtblSupplierList
                End Using ' daDataAdapter
            End Using ' cmSQL

        Catch ex As Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not turned into an ApplicationException
            ' by the general catch below.
            Throw

        Catch ex As Exception

            ' Wraps every other failure, including the parameter-name check above. The original is
            ' kept as InnerException and its message is repeated in the text.
            Throw New ApplicationException("clsDbSupplierList.GetDataRow: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

        ' Still Nothing when Fill returned no rows.
        Return drSupplierList

    End Function

#End Region

#Region " Row Retrieval By Primary Key(s) "

    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrSupplierList

        Dim drSupplierList As clsDrSupplierList = Nothing
        Dim strSQL As String
        Dim cmSQL As SqlCommand
        Dim daDataAdapter As SqlDataAdapter
        Dim dtblSupplierList As clsDtSupplierList

        Try

            ' Create The SQL String
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] " & _
             "FROM [SupplierList] WHERE [ID] = @ID"

            ' Create The SqlCommand Object And Add Any Parameters
            cmSQL = New SqlCommand(strSQL, scConnection, stTransaction)
            Using cmSQL
                cmSQL.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                cmSQL.Parameters.AddWithValue("@ID", intID)

                ' Create The SqlDataAdapter And Datatable
                daDataAdapter = New SqlDataAdapter(cmSQL)
                Using daDataAdapter
                    dtblSupplierList = New clsDtSupplierList
                    Using dtblSupplierList
                        daDataAdapter.Fill(dtblSupplierList)
                        ' Only Rows(0) is taken, however many rows share that ID.
                        If dtblSupplierList.Rows.Count > 0 Then drSupplierList = dtblSupplierList.Rows(0)
                    End Using 'dtblSupplierList
                End Using ' daDataAdapter
            End Using ' cmSQL

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSupplierList.GetDataRow: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

        ' Nothing when no row carries intID.
        Return drSupplierList

    End Function

#End Region

#End Region

#Region " Table Retrieval Functions "

#Region " Table Retrieval With No WHERE Parameters "

    ' Standard Datatable Return Without Sort
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtSupplierList

        Dim strSQL As String
        Dim cmSQL As SqlCommand
        Dim daDataAdapter As SqlDataAdapter
        Dim dtblSupplierList As clsDtSupplierList

        Try

            ' Create The SQL String
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] " & _
             "FROM [SupplierList]"

            ' Create The SqlCommand Object
            cmSQL = New SqlCommand(strSQL, scConnection, stTransaction)
            ' The command takes no parameters because this overload applies no filter and returns
            ' every row.
            Using cmSQL
                cmSQL.CommandTimeout = 15

                ' Create The SqlDataAdapter And Dataset
                daDataAdapter = New SqlDataAdapter(cmSQL)
                Using daDataAdapter
                    dtblSupplierList = New clsDtSupplierList
                    ' The table is created inside the Using blocks but is not disposed by them, so
                    ' it outlives the adapter and goes back to the caller. An empty SupplierList
                    ' yields an empty table, not Nothing.
                    daDataAdapter.Fill(dtblSupplierList)
                End Using ' daDataAdapter
            End Using ' cmSQL

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

        ' Reached only after a successful Fill; any failure leaves through the catch blocks
        ' instead.
        Return dtblSupplierList

    End Function

    ' Datatable Return With Sort
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtSupplierList

        Dim strSQL As String
        Dim cmSQL As SqlCommand
        Dim daDataAdapter As SqlDataAdapter
        Dim dtblSupplierList As clsDtSupplierList

        ' A Nothing strOrderBy skips the pattern check and is then concatenated as an empty
        ' string, leaving ORDER BY with no column list. Matching ignores case, so
        ' "dbo.SupplierList.Cost asc" passes as a dotted name with a lower-case direction.
        Try

            ' Reject Sort Expressions That Are Not Plain Column Lists
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                ' Only comma-separated column names, bracketed or dotted, each with an optional
                ' ASC or DESC, pass. "[Cost] DESC, ItemID" is accepted; quotes, semicolons,
                ' parentheses, dashes and further keywords throw here before any SQL is built.
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            ' Create The SQL String
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] " & _
             "FROM [SupplierList] ORDER BY " & strOrderBy

            ' Create The SqlCommand Object
            cmSQL = New SqlCommand(strSQL, scConnection, stTransaction)
            Using cmSQL
                cmSQL.CommandTimeout = 15

                ' Create The SqlDataAdapter And Dataset
                daDataAdapter = New SqlDataAdapter(cmSQL)
                Using daDataAdapter
                    dtblSupplierList = New clsDtSupplierList
                    ' Rows enter the table in the order the ORDER BY produced, so the table's row
                    ' order follows strOrderBy.
                    daDataAdapter.Fill(dtblSupplierList)
                End Using ' daDataAdapter
            End Using ' cmSQL

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

        Return dtblSupplierList

    End Function

#End Region

#Region " Table Retrieval By Multiple Parameters "

    ''' <summary>
    ''' Returns every row whose columns equal all the supplied values; string values are compared
    ''' exactly here, not with LIKE. A call with only a connection and a transaction binds to the
    ''' unfiltered overload, and a single Integer binds to the ID overload. This one runs when
    ''' SqlParameter arguments or an array of them are passed.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplierList

        Dim astrWhereConditions As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String
        Dim cmSQL As SqlCommand
        Dim daDataAdapter As SqlDataAdapter
        Dim dtblSupplierList As clsDtSupplierList

        Try

            astrWhereConditions = New List(Of String)

            ' Create The Basic SELECT Statement
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] " & _
             "FROM [SupplierList]"

            ' Add Any Parameters Used As Search Criteria

            For Each spParam In aspParams
                ' Without this check, a name such as "ItemID" would produce [ItemID] = ItemID,
                ' which compares the column with itself instead of with the parameter's value.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Always equality, so a string value containing % is matched literally. A DBNull
                ' value gives [Col] = NULL, which SQL Server evaluates as unknown under its
                ' default ANSI_NULLS setting, so that condition matches no rows.
                astrWhereConditions.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
            Next

            If astrWhereConditions.Count > 0 Then
                ' Join puts AND only between conditions, so a single parameter yields WHERE [Col]
                ' = @Col with no trailing operator.
                strSQL &= " WHERE " & Join(astrWhereConditions.ToArray, " AND ")
            End If

            ' Create The SqlCommand Object And Attach Any Parameters
            cmSQL = New SqlCommand(strSQL, scConnection, stTransaction)
            Using cmSQL
                cmSQL.CommandTimeout = 15
                ' Every placeholder written into the WHERE text has a matching parameter here,
                ' because both come from the same array.
                cmSQL.Parameters.AddRange(aspParams)

                ' Create The SqlDataAdapter And Dataset
                daDataAdapter = New SqlDataAdapter(cmSQL)
                Using daDataAdapter
                    dtblSupplierList = New clsDtSupplierList
                    ' Fill adds zero or more rows; an empty result leaves the typed table empty
                    ' rather than returning Nothing.
                    daDataAdapter.Fill(dtblSupplierList)
                End Using ' daDataAdapter
            End Using ' cmSQL

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

        Return dtblSupplierList

    End Function

    ''' <summary>
    ''' Exact-match filter plus sort. strOrderBy is checked with the same column-list rule before any
    ''' SQL is built.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplierList

        Dim astrWhereConditions As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String
        Dim cmSQL As SqlCommand
        Dim daDataAdapter As SqlDataAdapter
        Dim dtblSupplierList As clsDtSupplierList

        Try

            ' Reject Sort Expressions That Are Not Plain Column Lists
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                ' The sort text is checked before any SQL is assembled, so an invalid expression
                ' fails before the command is created. Like the other throws in this Try, it
                ' reaches the caller wrapped by the general catch.
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            ' The WHERE conditions are built exactly as in the exact-match GetDataTable, so both
            ' overloads filter the same rows.
            astrWhereConditions = New List(Of String)

            ' Create The Basic SELECT Statement
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] " & _
             "FROM [SupplierList]"

            ' Add Any Parameters Used As Search Criteria

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                astrWhereConditions.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
            Next

            If astrWhereConditions.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhereConditions.ToArray, " AND ")
            End If
            ' ORDER BY must follow WHERE in T-SQL, so it is appended only after the conditions are
            ' joined. With no parameters, it follows FROM [SupplierList] directly.
            strSQL &= " ORDER BY " & strOrderBy

            ' Create The SqlCommand Object And Attach Any Parameters
            cmSQL = New SqlCommand(strSQL, scConnection, stTransaction)
            Using cmSQL
                cmSQL.CommandTimeout = 15
                ' The sort text holds no placeholders, so the attached parameters serve only the
                ' WHERE clause.
                cmSQL.Parameters.AddRange(aspParams)

                ' Create The SqlDataAdapter And Dataset
                daDataAdapter = New SqlDataAdapter(cmSQL)
                Using daDataAdapter
                    dtblSupplierList = New clsDtSupplierList
                    ' The rows are filtered by the parameters and ordered by strOrderBy before
                    ' they reach the typed table.
                    daDataAdapter.Fill(dtblSupplierList)
                End Using ' daDataAdapter
            End Using ' cmSQL

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

        Return dtblSupplierList

    End Function

#End Region

#Region " Table Retrieval By Multiple Parameters With 'LIKE' Clauses "

    ''' <summary>
    ''' Returns every row matching all the parameters, using LIKE for string values and equality for
    ''' the rest. It is the multi-row counterpart of GetDataRowLike.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplierList

        Dim astrWhereConditions As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String
        Dim cmSQL As SqlCommand
        Dim daDataAdapter As SqlDataAdapter
        Dim dtblSupplierList As clsDtSupplierList

        Try

            astrWhereConditions = New List(Of String)

            ' Create The Basic SELECT Statement
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] " & _
             "FROM [SupplierList]"

            ' Add Any Parameters Used As Search Criteria

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The test looks at the value's runtime type, not the parameter's SqlDbType. A
                ' string-typed parameter whose Value is still Nothing therefore takes the equality
                ' branch.
                If TypeOf spParam.Value Is String Then
                    astrWhereConditions.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] LIKE " & spParam.ParameterName)
                Else
                    astrWhereConditions.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
                End If
            Next

            If astrWhereConditions.Count > 0 Then
                ' Mixed conditions join the same way: @ItemID=5 with @SupplierID="1%" gives WHERE
                ' [ItemID] = @ItemID AND [SupplierID] LIKE @SupplierID.
                strSQL &= " WHERE " & Join(astrWhereConditions.ToArray, " AND ")
            End If

            ' Create The SqlCommand Object And Attach Any Parameters
            cmSQL = New SqlCommand(strSQL, scConnection, stTransaction)
            Using cmSQL
                cmSQL.CommandTimeout = 15
                ' The placeholders just written and the attached parameters come from the same
                ' array, so every placeholder gets a value.
                cmSQL.Parameters.AddRange(aspParams)

                ' Create The SqlDataAdapter And Dataset
                daDataAdapter = New SqlDataAdapter(cmSQL)
                Using daDataAdapter
                    dtblSupplierList = New clsDtSupplierList
                    ' A LIKE pattern with no wildcard matches like equality, so "Acme" returns
                    ' only rows whose value is exactly Acme, apart from SQL Server's
                    ' trailing-space handling.
                    daDataAdapter.Fill(dtblSupplierList)
                End Using ' daDataAdapter
            End Using ' cmSQL

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

        Return dtblSupplierList

    End Function

    ''' <summary>
    ''' Same LIKE and equality filter as GetDataTableLike, with the rows ordered by a validated
    ''' strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplierList

        Dim astrWhereConditions As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String
        Dim cmSQL As SqlCommand
        Dim daDataAdapter As SqlDataAdapter
        Dim dtblSupplierList As clsDtSupplierList

        Try

            ' Reject Sort Expressions That Are Not Plain Column Lists
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                ' Checked before the WHERE list is built, so an invalid sort fails no matter which
                ' parameters were passed.
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            astrWhereConditions = New List(Of String)

            ' Create The Basic SELECT Statement
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] " & _
             "FROM [SupplierList]"

            ' Add Any Parameters Used As Search Criteria

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The operator choice matches GetDataTableLike, so the two methods return the same
                ' rows and differ only in their order.
                If TypeOf spParam.Value Is String Then
                    astrWhereConditions.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] LIKE " & spParam.ParameterName)
                Else
                    astrWhereConditions.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
                End If
            Next

            If astrWhereConditions.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhereConditions.ToArray, " AND ")
            End If
            ' Appended after the WHERE clause so the statement stays valid whether or not any
            ' conditions were added.
            strSQL &= " ORDER BY " & strOrderBy

            ' Create The SqlCommand Object And Attach Any Parameters
            cmSQL = New SqlCommand(strSQL, scConnection, stTransaction)
            Using cmSQL
                cmSQL.CommandTimeout = 15
                ' The parameters feed only the WHERE placeholders; the ORDER BY text was checked
                ' above and carries no values.
                cmSQL.Parameters.AddRange(aspParams)

                ' Create The SqlDataAdapter And Dataset
                daDataAdapter = New SqlDataAdapter(cmSQL)
                Using daDataAdapter
                    dtblSupplierList = New clsDtSupplierList
                    daDataAdapter.Fill(dtblSupplierList)
                End Using ' daDataAdapter
            End Using ' cmSQL

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

        Return dtblSupplierList

    End Function

#End Region

#Region " Table Retrieval By Primary Key(s) "

    ''' <summary>
    ''' Same ID lookup as GetDataRow, but it returns the table itself, so a caller gets an empty
    ''' table rather than Nothing when no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtSupplierList

        Dim strSQL As String
        Dim cmSQL As SqlCommand
        Dim daDataAdapter As SqlDataAdapter
        Dim dtblSupplierList As clsDtSupplierList

        Try

            ' Create The SQL String
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] " & _
             "FROM [SupplierList] WHERE [ID] = @ID"

            ' Create The SqlCommand Object And Add Any Parameters
            cmSQL = New SqlCommand(strSQL, scConnection, stTransaction)
            Using cmSQL
                cmSQL.CommandTimeout = 15
                ' The ID is sent as a typed int parameter, as in GetDataRow.
                cmSQL.Parameters.AddWithValue("@ID", intID)

                ' Create The SqlDataAdapter And Datatable
                daDataAdapter = New SqlDataAdapter(cmSQL)
                Using daDataAdapter
                    dtblSupplierList = New clsDtSupplierList
                    ' Every row with that ID is kept, unlike GetDataRow, which keeps only Rows(0).
                    daDataAdapter.Fill(dtblSupplierList)
                End Using ' daDataAdapter
            End Using ' cmSQL

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

        ' The table is returned even when it holds no rows.
        Return dtblSupplierList

    End Function

    ''' <summary>
    ''' Same ID filter as above, with strOrderBy checked by the same column-list rule.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtSupplierList

        Dim strSQL As String
        Dim cmSQL As SqlCommand
        Dim daDataAdapter As SqlDataAdapter
        Dim dtblSupplierList As clsDtSupplierList

        Try

            ' Reject Sort Expressions That Are Not Plain Column Lists
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                ' The ID is passed as a parameter while the sort text is concatenated, which is
                ' why only strOrderBy needs this pattern check.
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            ' Create The SQL String
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] " & _
             "FROM [SupplierList] WHERE [ID] = @ID ORDER BY " & strOrderBy

            ' Create The SqlCommand Object And Add Any Parameters
            cmSQL = New SqlCommand(strSQL, scConnection, stTransaction)
            Using cmSQL
                cmSQL.CommandTimeout = 15
                ' @ID is the only placeholder in this statement; the ORDER BY part carries no
                ' values.
                cmSQL.Parameters.AddWithValue("@ID", intID)

                ' Create The SqlDataAdapter And Datatable
                daDataAdapter = New SqlDataAdapter(cmSQL)
                Using daDataAdapter
                    dtblSupplierList = New clsDtSupplierList
                    ' Rows with the given ID arrive in the order set by strOrderBy.
                    daDataAdapter.Fill(dtblSupplierList)
                End Using ' daDataAdapter
            End Using ' cmSQL

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSupplierList.GetDataTable: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

        Return dtblSupplierList

    End Function

#End Region

#End Region

#Region " DataSet Retrieval Functions "

    ''' <summary>
    ''' Loads the whole table into a typed data set instead of a bare table, for callers that work
    ''' with the data set type.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsSupplierList

        Dim strSQL As String
        Dim cmSQL As SqlCommand
        Dim daDataAdapter As SqlDataAdapter
        Dim dsSupplierList As clsDsSupplierList

        Try

            ' Create The SQL String
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] " & _
             "FROM [SupplierList]"

            ' Create The SqlCommand Object
            cmSQL = New SqlCommand(strSQL, scConnection, stTransaction)
            Using cmSQL
                cmSQL.CommandTimeout = 15

                ' Create The SqlDataAdapter And Dataset
                daDataAdapter = New SqlDataAdapter(cmSQL)
                Using daDataAdapter
                    dsSupplierList = New clsDsSupplierList
                    ' The table-name argument sends rows into the data set table called
                    ' SupplierList. If the typed data set defines that table, its columns receive
                    ' the data; otherwise Fill creates a table with that name.
                    daDataAdapter.Fill(dsSupplierList, "SupplierList")
                End Using ' daDataAdapter
            End Using ' cmSQL

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

        ' The returned data set holds the filled SupplierList table.
        Return dsSupplierList

    End Function

    ''' <summary>
    ''' Whole table in the data set, sorted. strOrderBy is limited to the same column lists as the
    ''' table variants.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsSupplierList

        Dim strSQL As String
        Dim cmSQL As SqlCommand
        Dim daDataAdapter As SqlDataAdapter
        Dim dsSupplierList As clsDsSupplierList

        Try

            ' Reject Sort Expressions That Are Not Plain Column Lists
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                ' The same column-list rule as the table variants, applied before the SQL text is
                ' built.
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            ' Create The SQL String
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] " & _
             "FROM [SupplierList] ORDER BY " & strOrderBy

            ' Create The SqlCommand Object
            cmSQL = New SqlCommand(strSQL, scConnection, stTransaction)
            Using cmSQL
                cmSQL.CommandTimeout = 15

                ' Create The SqlDataAdapter And Dataset
                daDataAdapter = New SqlDataAdapter(cmSQL)
                Using daDataAdapter
                    dsSupplierList = New clsDsSupplierList
                    ' The rows land in the SupplierList table in the order given by strOrderBy.
                    daDataAdapter.Fill(dsSupplierList, "SupplierList")
                End Using ' daDataAdapter
            End Using ' cmSQL

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

        ' Returned only after Fill succeeds; any failure leaves through the catch blocks.
        Return dsSupplierList

    End Function

    ''' <summary>
    ''' Exact-match filter into the data set. It builds the same WHERE clause as the parameter
    ''' overload of GetDataTable and follows the same '@' naming rule.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplierList

        Dim astrWhereConditions As List(Of String)
        Dim spParam As SqlParameter
        Dim strSQL As String
        Dim cmSQL As SqlCommand
        Dim daDataAdapter As SqlDataAdapter
        Dim dsSupplierList As clsDsSupplierList

        Try

            astrWhereConditions = New List(Of String)

            ' Create The Basic SELECT Statement
            strSQL = "SELECT [MinimumOrder], [ID], [ItemID], [SupplierID], [Cost], [ReorderNumber], [MasterPackQuantity], [DBTimeStamp], [TaxRate] " & _
             "FROM [SupplierList]"

            ' Add Any Parameters Used As Search Criteria

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Equality only, as in the table version, so string values are matched literally
                ' and no wildcards apply.
                astrWhereConditions.Add("[" & spParam.ParameterName.Trim(CChar("@")) & "] = " & spParam.ParameterName)
            Next

            If astrWhereConditions.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhereConditions.ToArray, " AND ")
            End If

            ' Create The SqlCommand Object And Attach Any Parameters
            cmSQL = New SqlCommand(strSQL, scConnection, stTransaction)
            Using cmSQL
                cmSQL.CommandTimeout = 15
                cmSQL.Parameters.AddRange(aspParams)

                ' Create The SqlDataAdapter And Dataset
                daDataAdapter = New SqlDataAdapter(cmSQL)
                Using daDataAdapter
                    dsSupplierList = New clsDsSupplierList
                    ' Only the SupplierList table in the data set receives rows.
                    daDataAdapter.Fill(dsSupplierList, "SupplierList")
                End Using ' daDataAdapter
            End Using ' cmSQL

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbSupplierList.GetDataSet: Error retrieving data from table ""SupplierList"": " & ex.Message, ex)

        End Try

        ' With no parameters, the data set holds every row of the table, as GetDataSet without
        ' parameters does.
        Return dsSupplierList

    End Function

#End Region

#End Region


End Class
