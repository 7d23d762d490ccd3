Option Strict On
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTax

#Region " Public Shared Function GetDataTable() for retrieving all rows "

    ''' <summary>For bulk retrieval of all table data (for populating combo boxes, validation, and so on.</summary>
    ''' <param name="scConnection">An Open(ed) SqlConnection for the user's database.</param>
    ''' <returns>Populated Tax DataTable.</returns>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <remarks>May 2011</remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtTax

        Try

            ' The columns are listed by name rather than with *, so the result holds exactly these
            ' columns. Bracket00 through Bracket30 make 31 columns, while BracketValue01 through
            ' BracketValue30 make 30. The same list appears in all seven queries in this class, so
            ' a column change has to be made in each one. Fill matches result columns to the typed
            ' table's columns by name, so this order does not have to follow the order of
            ' clsDtTax.
            Dim strCommand As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"
            Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
                cmdToExecute.CommandTimeout = 15 ' Allow up to one quarter of a minute.
                'Fill the data adapter.
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                    ' The table is created before Fill, so an empty Tax table returns an empty
                    ' clsDtTax and never Nothing. Fill leaves the connection in the state it found
                    ' it: an open connection stays open for the caller, and a closed one is opened
                    ' and closed again.
                    GetDataTable = New clsDtTax
                    daAdapter.Fill(GetDataTable)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' The abort is rethrown as it is, so the caller sees a ThreadAbortException and not an
            ' ApplicationException wrapping it.
            Throw
        Catch ex As Exception
            ' Every other failure, including a timeout after 15 seconds, is wrapped in an
            ' ApplicationException. The original exception, such as a SqlException with its error
            ' number, stays available as InnerException.
            Throw New ApplicationException("clsDbTax.GetDataTable: Error retrieving data from table ""Tax"": " + ex.Message, ex)
        End Try

    End Function

    ''' <summary>For bulk retrieval of all table data with sorted results (for populating sorted combo boxes, sorted validation, and so on).</summary>
    ''' <param name="strOrderBy">String: SQL ORDER BY clause. (Do not include the ORDER BY keywords in this parameter.)</param>
    ''' <param name="scConnection">An Open(ed) SqlConnection for the user's database.</param>
    ''' <returns>Populated Tax DataTable.</returns>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <remarks>May 2011</remarks>
    Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtTax

        Try

            ' strOrderBy is pasted into the SQL text unchanged, so it must be a complete ORDER BY
            ' expression over these columns, such as "[Code], [ID] DESC". An empty or Nothing
            ' value leaves a bare ORDER BY, which the server rejects, and that reaches the caller
            ' as an ApplicationException.
            Dim strCommand As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax] ORDER BY " + strOrderBy
            Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
                cmdToExecute.CommandTimeout = 15 ' Allow up to one quarter of a minute.
                'Fill the data adapter.
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                    GetDataTableSort = New clsDtTax
                    daAdapter.Fill(GetDataTableSort)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTax.GetDataTable: Error retrieving data from table ""Tax"": " + ex.Message, ex)
        End Try

    End Function

#End Region

#Region " GetDataTable() overloads using WHERE = to Filter Records "

    ''' <summary>
    ''' Creates a DataTable from columns in table Tax, filtered with a WHERE clause of 
    ''' format [Fieldname] = [ParameterName].
    ''' </summary>
    ''' <remarks> 
    ''' Multiple criteria are allowed.  Multiple criteria are concatenated with "AND"
    ''' </remarks>
    ''' 
    ''' <param name="scConnection">The SqlConnection to be used.  Must already be open.</param>
    ''' <param name="aspParams">The Parameters to search.</param>
    ''' <returns>
    ''' A clsDtTax (DataTable) or (conditionally) rows from Tax.
    ''' </returns>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                        ByVal ParamArray aspParams() As SqlParameter) As clsDtTax

        Try

            ' Each parameter both names the column and supplies the value. "@Code" becomes "[Code]
            ' = @Code", and "@Code" with "@HQID" gives "WHERE [Code] = @Code AND [HQID] = @HQID".
            ' With no parameters there is no WHERE clause and every row is returned.
            Dim lstWhereClause As New Generic.List(Of String)
            Dim strCommand As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"

            ' Each name is written into the SQL twice: once with the "@" trimmed as the bracketed
            ' column name, and once as the T-SQL variable. So it must start with "@", and the rest
            ' must be a column of Tax, or the server rejects the query. Trim removes "@" from both
            ' ends of the name. If the array itself is passed as Nothing, this loop fails and the
            ' error is wrapped below.
            For Each spParam As SqlParameter In aspParams
                ' Check that parameter name is in the correct format.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                ' Add the WHERE component.
                lstWhereClause.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
            Next

            ' Add the Where clause to the command text.
            If (lstWhereClause.Count > 0) Then strCommand += " WHERE " + Join(lstWhereClause.ToArray, " AND ")

            Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
                cmdToExecute.CommandTimeout = 15 ' Allow up to one quarter of a minute.
                ' A SqlParameter can belong to only one parameter collection at a time. A
                ' parameter already added to another command raises an error here, so callers pass
                ' parameter objects that no other command holds. A DBNull value compared with =
                ' matches no rows under the default ANSI_NULLS setting.
                cmdToExecute.Parameters.AddRange(aspParams)
                'Fill the data adapter.
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                    GetDataTable = New clsDtTax
                    daAdapter.Fill(GetDataTable)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTax.GetDataTable: Error retrieving data from table ""Tax"": " + ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Creates a DataTable from columns in table Tax (Sort by, Select where)
    ''' </summary>
    ''' <remarks> 
    ''' Multiple criteria are allowed.  Multiple criteria are concatenated with "AND"
    ''' </remarks>
    ''' 
    ''' <param name="strOrderBy">SQL ORDER BY clause, _WITHOUT_ ORDER BY.</param>
    ''' <param name="scConnection">The SqlConnection to be used.  Must already be open.</param>
    ''' <param name="aspParams">The Parameters to search.</param>
    ''' <returns>
    ''' A clsDtTax (DataTable) or (conditionally) rows from Tax.
    ''' </returns>
    Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
                        ByVal ParamArray aspParams() As SqlParameter) As clsDtTax

        Try

            ' This has the same filter rules as the unsorted overload. The WHERE clause is added
            ' before the ORDER BY clause because SQL requires that order.
            Dim lstWhereClause As New Generic.List(Of String)
            Dim strCommand As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"

            For Each spParam As SqlParameter In aspParams
                ' Check that parameter name is in the correct format.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                ' Add the WHERE component.
                lstWhereClause.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
            Next

            ' Add the Where clause to the command text.
            If (lstWhereClause.Count > 0) Then strCommand += " WHERE " + Join(lstWhereClause.ToArray, " AND ")
            ' Add the ORDER BY clause.
            strCommand += " ORDER BY " + strOrderBy

            ' strOrderBy has the same rules here as in the overload without filters: a full
            ' expression without the ORDER BY keywords.
            Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
                cmdToExecute.CommandTimeout = 15 ' Allow up to one quarter of a minute.
                ' These parameter objects are attached to this command, so a caller cannot also
                ' add them to another command while they are here.
                cmdToExecute.Parameters.AddRange(aspParams)
                'Fill the data adapter.
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                    GetDataTableSort = New clsDtTax
                    daAdapter.Fill(GetDataTableSort)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTax.GetDataTable: Error retrieving data from table ""Tax"": " + ex.Message, ex)
        End Try

    End Function


#End Region

#Region " GetDataTable() overloads using String Fields LIKE Filter records "

    ''' <summary>
    ''' Creates a DataTable from columns in table Tax, filtered with a WHERE clause of 
    ''' format [Fieldname] = [ParameterName].
    ''' </summary>
    ''' <remarks> 
    ''' Multiple criteria are allowed.  Multiple criteria are concatenated with "AND"
    ''' If Field is a string, a LIKE comparison is done.
    ''' Search is literal otherwise.
    ''' </remarks>
    ''' 
    ''' <param name="scConnection">The SqlConnection to be used.  Must already be open.</param>
    ''' <param name="aspParams">The Parameters to search.</param>
    ''' <returns>
    ''' A clsDtTax (DataTable) or (conditionally) rows from Tax.
    ''' </returns>
    Friend Overloads Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
                        ByVal ParamArray aspParams() As SqlParameter) As clsDtTax

        Try

            ' A parameter whose Value is a String is compared with LIKE, so the caller supplies
            ' any wildcards. For example, "@Description" with "%GST%" matches every description
            ' containing GST. A string with no % or _ behaves like an exact match, and a literal %
            ' or _ in the value still acts as a wildcard. Values of any other type, including
            ' DBNull and Nothing, are compared with =.
            Dim lstWhereClause As New Generic.List(Of String)
            Dim strCommand As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"

            ' The "@" check and the column-name rule are the same as in the exact-match overloads.
            ' Only the comparison operator depends on the value's type.
            For Each spParam As SqlParameter In aspParams
                ' Check that parameter name is in the correct format.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                ' Add the WHERE component.
                If TypeOf spParam.Value Is String Then
                    lstWhereClause.Add("[" + spParam.ParameterName.Trim("@"c) + "] LIKE " + spParam.ParameterName)
                Else
                    lstWhereClause.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
                End If
            Next

            ' Add the Where clause to the command text.
            If (lstWhereClause.Count > 0) Then strCommand += " WHERE " + Join(lstWhereClause.ToArray, " AND ")

            Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
                cmdToExecute.CommandTimeout = 15 ' Allow up to one quarter of a minute.
                cmdToExecute.Parameters.AddRange(aspParams)
                'Fill the data adapter.
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                    GetDataTableLike = New clsDtTax
                    daAdapter.Fill(GetDataTableLike)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTax.GetDataTable: Error retrieving data from table ""Tax"": " + ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Creates a DataTable from columns in table Tax, filtered with a WHERE clause of 
    ''' format [FieldName] = [ParameterName].
    ''' </summary>
    ''' <remarks> 
    ''' Multiple criteria are allowed.  Multiple criteria are concatenated with "AND"
    ''' If Field is a string, a LIKE comparison is done.
    ''' Search is literal otherwise.  The results are sorted by strOrderBy.
    ''' </remarks>
    ''' 
    ''' <param name="scConnection">The SqlConnection to be used.  Must already be open.</param>
    ''' <param name="aspParams">The Parameters to search.</param>
    ''' <returns>
    ''' A clsDtTax (DataTable) or (conditionally) rows from Tax.
    ''' </returns>
    Friend Overloads Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
                        ByVal ParamArray aspParams() As SqlParameter) As clsDtTax

        Try

            ' The LIKE and = rules are the same as in GetDataTableLike. The ORDER BY clause
            ' follows the WHERE clause, and strOrderBy must hold a full expression without the
            ' ORDER BY keywords.
            Dim lstWhereClause As New Generic.List(Of String)
            Dim strCommand As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"

            For Each spParam As SqlParameter In aspParams
                ' Check that parameter name is in the correct format.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                ' Add the WHERE component.
                If TypeOf spParam.Value Is String Then
                    lstWhereClause.Add("[" + spParam.ParameterName.Trim("@"c) + "] LIKE " + spParam.ParameterName)
                Else
                    lstWhereClause.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
                End If
            Next

            ' Add the Where clause to the command text.
            If (lstWhereClause.Count > 0) Then strCommand += " WHERE " + Join(lstWhereClause.ToArray, " AND ")
            ' Add the ORDER BY clause.
            strCommand += " ORDER BY " + strOrderBy

            Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
                cmdToExecute.CommandTimeout = 15 ' Allow up to one quarter of a minute.
                cmdToExecute.Parameters.AddRange(aspParams)
                'Fill the data adapter.
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                    GetDataTableLikeSort = New clsDtTax
                    daAdapter.Fill(GetDataTableLikeSort)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTax.GetDataTable: Error retrieving data from table ""Tax"": " + ex.Message, ex)
        End Try

    End Function

#End Region

#Region " PRIMARY KEY Single Parameter Filters "

    ''' <summary>
    ''' Creates a DataTable from columns in table Tax, filtered with a WHERE clause 
    ''' filtering on fields in the Primary Key.
    ''' </summary>
    ''' 
    ''' <param name="scConnection">The SqlConnection to be used.  Must already be open.</param>
    ''' <param name="intID">Parameter of type Integer to filter on.</param>
    ''' <returns>
    ''' A clsDtTax (DataTable) or (conditionally) rows from Tax.
    ''' </returns>
    ''' <exception cref="ApplicationException"></exception>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtTax

        ' Execute the query and fill the DataTable.
        Try

            ' This filters only on [ID] with a single Integer value, so the caller needs no
            ' SqlParameter objects. If no row has this ID, the result is an empty table.
            Dim strCommand As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax] WHERE [ID] = @ID"
            Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
                cmdToExecute.CommandTimeout = 15 ' Allow up to one quarter of a minute.
                ' AddWithValue infers the int SQL type from the Integer argument, so the value is
                ' sent typed rather than as text.
                cmdToExecute.Parameters.AddWithValue("@ID", intID)
                'Fill the data adapter.
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                    GetDataTable = New clsDtTax
                    daAdapter.Fill(GetDataTable)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTax.GetDataTable: Error retrieving data from table ""Tax"": " + ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Creates a DataTable from columns in table Tax for a given value in the PRIMARY KEY.
    ''' </summary>
    ''' 
    ''' <param name="scConnection">The SqlConnection to be used.  Must already be open.</param>
    ''' <param name="intID">Parameter of type Integer to filter on.</param>
    ''' <param name="strOrderBy">SQL ORDER BY clause, _WITHOUT_ ORDER BY.</param>
    ''' <returns>
    ''' A clsDtTax (DataTable) or (conditionally) rows from Tax.
    ''' </returns>
    ''' <exception cref="ApplicationException"></exception>
    Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
                                                        ByVal intID As Integer) As clsDtTax

        ' Execute the query and fill the DataTable.
        Try

            ' The sort only changes the result when more than one row shares this ID. strOrderBy
            ' still has to be a valid expression, or the whole query fails and is wrapped as an
            ' ApplicationException.
            Dim strCommand As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax] WHERE [ID] = @ID ORDER BY " + strOrderBy
            Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
                cmdToExecute.CommandTimeout = 15 ' Allow up to one quarter of a minute.
                cmdToExecute.Parameters.AddWithValue("@ID", intID)
                'Fill the data adapter.
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                    GetDataTableSort = New clsDtTax
                    daAdapter.Fill(GetDataTableSort)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTax.GetDataTable: Error retrieving data from table ""Tax"": " + ex.Message, ex)
        End Try

    End Function

#End Region

#Region " GetDataSet() function "

    ''' <summary>For bulk retrieval of all table data (for populating combo boxes, validation, and so on.)</summary>
    ''' <param name="scConnection">An Open(ed) SqlConnection for the user's database.</param>
    ''' <returns>Populated Tax DataSet.</returns>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <remarks>May 2011</remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsTax

        Try

            ' This returns the same rows as the unfiltered GetDataTable, but inside a clsDsTax,
            ' for callers that need a DataSet rather than a single table.
            Dim strCommand As String = "SELECT [FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] FROM [Tax]"
            Using cmdToExecute As SqlCommand = New SqlCommand(strCommand, scConnection)
                cmdToExecute.CommandTimeout = 15 ' Allow up to one quarter of a minute.
                'Fill the data adapter.
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
                    GetDataSet = New clsDsTax
                    ' "Tax" is the name of the DataSet table that receives the rows. If clsDsTax
                    ' already has a table named "Tax", the rows go into it. If not, Fill adds a
                    ' new untyped table with that name.
                    daAdapter.Fill(GetDataSet, "Tax")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' This message names GetDataSet, so this failure can be told apart from one in the
            ' table-returning functions.
            Throw New ApplicationException("clsDbTax.GetDataSet: Error retrieving data from table ""Tax"": " + ex.Message, ex)
        End Try

    End Function

#End Region

End Class    ' End Class clsDbTax
