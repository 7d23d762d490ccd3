' Reads rows of the DORREZO_UserField table through SqlClient and returns them as a filled data
' set, a typed table or a single typed row. Every query selects the same eight columns and builds
' its WHERE in one of three ways: a fixed match on [Number] with an Integer parameter, conditions
' assembled from the caller's SqlParameter array (equality, or LIKE for string values), or no
' filter at all. Methods that take a sort string pass it through CheckOrderByClause before
' appending it as literal text. Every query method wraps a failure in an ApplicationException that
' keeps the original as InnerException, but lets a ThreadAbortException through unchanged. The row
' and table methods take a SqlTransaction so they can read inside the caller's transaction; the
' data set methods do not.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbDORREZO_UserField


#Region " GetDataSet... Methods "

    ' ------------------------------------------------------------------------------------------------------------
	Friend Shared Function GetDataSetLikeSort(
        ByVal strOrderBy As String,
        ByVal scConnection As SqlConnection,
        ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_UserField
		
        ' The argument checks below also run inside this Try. A bad sort clause
        ' (ArgumentException) or a bad parameter name (ApplicationException) therefore reaches the
        ' caller wrapped in the outer ApplicationException, with the check's own exception as
        ' InnerException.
        Try
    
            Dim strSQL As String
            ' Holds one WHERE fragment per parameter, in the order the parameters were passed;
            ' joining them with AND means every condition must hold.
            Dim asParts As New List(Of String)
            strSQL = "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] FROM [DORREZO_UserField]"
            ' An empty array leaves asParts empty and the statement unfiltered, so the call
            ' returns every row of the table in the requested order.
            For Each spParam As SqlParameter In aspParams
                ' The same name is written into the SQL text as the placeholder, so without the
                ' '@' it would be read as a column name rather than bound as a parameter.
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                End If
                ' Only a value whose runtime type is String gets LIKE. Nothing and DBNull.Value
                ' are not String, so they take the equality branch, and "= @X" with a NULL value
                ' matches no row under SQL Server's default NULL comparison.
                If (TypeOf spParam.Value Is String) Then
                    ' A parameter "@Name" with value "Sm%" builds "[Name] LIKE @Name". The
                    ' parameter name without its '@' must therefore be a column of DORREZO_UserField.
                    ' The caller supplies any wildcards; a string with no % or _ matches like
                    ' equality.
                    asParts.Add("[" + spParam.ParameterName.Trim("@"c) + "] LIKE " + spParam.ParameterName)
                Else
                    ' Numbers and other non-string values are compared exactly; a parameter
                    ' @Number with value 5 adds "[Number] = @Number".
                    asParts.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
                End If
            Next
            ' Parameters @Name = "Sm%" and @FType = 2 give " WHERE [Name] LIKE @Name AND [FType] =
            ' @FType".
            If (asParts.Count > 0) Then strSQL += " WHERE " + Join(asParts.ToArray(), " AND ")
            ' The sort text is checked before it is concatenated, because unlike the filter values
            ' it goes into the SQL as literal text, not as a parameter.
            If (Not CheckOrderByClause(strOrderBy)) Then
                Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            ' The clause is always appended, so a sort is mandatory here; a null or empty
            ' strOrderBy fails the check above instead of producing an unsorted query.
            strSQL += " ORDER BY " + strOrderBy
            
            Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' Seconds the command may run before SqlClient gives up with a timeout error,
                ' which then surfaces as the wrapped ApplicationException.
                cmdSelect.CommandTimeout = 15
                ' The caller's own SqlParameter objects are attached here, and their names must
                ' match the placeholders written into strSQL above.
                cmdSelect.Parameters.AddRange(aspParams)
                ' Fill opens scConnection if it is closed and closes it again afterwards, and
                ' leaves an already open connection open. The command has no transaction, so
                ' SqlClient refuses to run it on a connection with a pending local transaction.
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
					' A new set is created on every call and filled in place. When no row matches,
					' the caller gets this set with an empty DORREZO_UserField table, never
					' Nothing.
					GetDataSetLikeSort = New clsDsDORREZO_UserField
                    ' Rows go into the set's table named DORREZO_UserField; Fill creates a table
                    ' of that name if the set has none.
                    daAdapter.Fill(GetDataSetLikeSort, "DORREZO_UserField")
                End Using
            End Using
        
		Catch excError As System.Threading.ThreadAbortException
			' Rethrown as is so that the general handler below, which catches every Exception,
			' does not wrap a thread abort.
			Throw
        
		Catch excError As Exception
			' The message gets a prefix, and the original exception stays as InnerException so
			' callers can still inspect, for example, the SqlException details.
			Throw New ApplicationException("clsDbDORREZO_UserField.GetDataSet: Error retrieving data from table ""DORREZO_UserField"": " & excError.Message, excError)
    
		End Try
	
	End Function
	' GetDataSet


    ' ------------------------------------------------------------------------------------------------------------
	Friend Shared Function GetDataSet(
        ByVal scConnection As SqlConnection,
        ByVal intNumber As Integer) As clsDsDORREZO_UserField
		
        ' Runs the same statement as the GetRecord overload that takes a number: a match on
        ' [Number] puts zero or more rows into the returned set.
        Try
    
            Dim strSQL As String
            strSQL = "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] FROM [DORREZO_UserField] WHERE [Number] = @Number"
            
            Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @Number is sent
                ' as int.
                cmdSelect.Parameters.AddWithValue("@Number", intNumber)
        
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
					' Created before Fill, so a Number with no match yields a set with an empty
					' table rather than Nothing.
					GetDataSet = New clsDsDORREZO_UserField
                    daAdapter.Fill(GetDataSet, "DORREZO_UserField")
                End Using
            End Using
        
		Catch excError As System.Threading.ThreadAbortException
			Throw
        
		Catch excError As Exception
			Throw New ApplicationException("clsDbDORREZO_UserField.GetDataSet: Error retrieving data from table ""DORREZO_UserField"": " & excError.Message, excError)
    
		End Try
	
	End Function
	' GetDataSet
    ' ------------------------------------------------------------------------------------------------------------
	Friend Shared Function GetDataSetSort(
		ByVal strOrderBy As String,
        ByVal scConnection As SqlConnection,
        ByVal intNumber As Integer) As clsDsDORREZO_UserField
		
        Try
    
            Dim strSQL As String
            ' Checked before any SQL text is built; a rejected clause stops the method before the
            ' connection is used.
            If (Not CheckOrderByClause(strOrderBy)) Then
                Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            ' The sort only orders the rows that share the given Number: with "Name DESC" and
            ' intNumber = 3, the rows whose Number is 3 come back ordered by name, descending.
            strSQL = "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] FROM [DORREZO_UserField] WHERE [Number] = @Number ORDER BY " + strOrderBy
            
            Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddWithValue("@Number", intNumber)
        
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
					GetDataSetSort = New clsDsDORREZO_UserField
                    daAdapter.Fill(GetDataSetSort, "DORREZO_UserField")
                End Using
            End Using
        
		Catch excError As System.Threading.ThreadAbortException
			Throw
        
		Catch excError As Exception
			Throw New ApplicationException("clsDbDORREZO_UserField.GetDataSet: Error retrieving data from table ""DORREZO_UserField"": " & excError.Message, excError)
    
		End Try
	
	End Function
	' GetDataSet

#End Region
#Region " GetRecord... Methods "

    ' ------------------------------------------------------------------------------------------------------------
    ' Returns a Dataset of records, by the primary key.
	' Returns an empty recordset if no records are found.
	Friend Shared Function GetRecord(
        ByVal scConnection As SqlConnection,
        ByVal intNumber As Integer) As clsDsDORREZO_UserField
		
        ' Same statement and behaviour as GetDataSet(scConnection, intNumber); only the wrapped
        ' error message names GetRecord instead.
        Try
    
            Dim strSQL As String
            strSQL = "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] FROM [DORREZO_UserField] WHERE [Number] = @Number"
            
            Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddWithValue("@Number", intNumber)
        
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
					GetRecord = New clsDsDORREZO_UserField
                    daAdapter.Fill(GetRecord, "DORREZO_UserField")
                End Using
            End Using
        
        Catch excError As System.Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException("clsDbDORREZO_UserField.GetRecord: Error retrieving data from table ""DORREZO_UserField"": " & excError.Message, excError)
    
		End Try
	
	End Function
	' GetRecord
    ' ------------------------------------------------------------------------------------------------------------
    ' Returns a Dataset of records. 
    ' Returns an empty recordset if no records are found.
    Friend Shared Function GetRecord(
        ByVal scConnection As SqlConnection,
        ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_UserField

        ' Exact-match counterpart of GetRecordLike: every parameter, strings included, becomes
        ' "[Column] = @Column", so a value "Sm%" matches only that literal text.
        Try

            Dim strSQL As String
            Dim asParts As New List(Of String)
            strSQL = "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] FROM [DORREZO_UserField]"
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                End If
                ' @Number = 7 and @Name = "Total" give " WHERE [Number] = @Number AND [Name] =
                ' @Name".
                asParts.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
            Next
            ' With no parameters this returns the whole table, in whatever order the server
            ' delivers.
            If (asParts.Count > 0) Then strSQL += " WHERE " + Join(asParts.ToArray(), " AND ")

            Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    GetRecord = New clsDsDORREZO_UserField
                    daAdapter.Fill(GetRecord, "DORREZO_UserField")
                End Using
            End Using

        Catch excError As System.Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException("clsDbDORREZO_UserField.GetRecord: Error retrieving data from table ""DORREZO_UserField"": " & excError.Message, excError)

        End Try

    End Function
    ' GetRecord
    ' ------------------------------------------------------------------------------------------------------------
    ' Returns a Dataset of records. This is an inexact search using LIKE for string fields. 
    ' Returns an empty recordset if no records are found.
    Friend Shared Function GetRecordLike(
        ByVal scConnection As SqlConnection,
        ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_UserField

        ' Builds the filter the same way as GetDataSetLikeSort but adds no ORDER BY, so the row
        ' order is up to the server.
        Try

            Dim strSQL As String
            Dim asParts As New List(Of String)
            strSQL = "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] FROM [DORREZO_UserField]"
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                End If
                ' A string without % or _ matches like equality, while the value "%" matches every
                ' non-NULL value in that column.
                If (TypeOf spParam.Value Is String) Then
                    asParts.Add("[" + spParam.ParameterName.Trim("@"c) + "] LIKE " + spParam.ParameterName)
                Else
                    asParts.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
                End If
            Next
            If (asParts.Count > 0) Then strSQL += " WHERE " + Join(asParts.ToArray(), " AND ")

            Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    GetRecordLike = New clsDsDORREZO_UserField
                    daAdapter.Fill(GetRecordLike, "DORREZO_UserField")
                End Using
            End Using

        Catch excError As System.Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException("clsDbDORREZO_UserField.GetRecord: Error retrieving data from table ""DORREZO_UserField"": " & excError.Message, excError)

        End Try

    End Function
    ' GetRecord

#End Region
#Region " GetDataRow... Methods "

    ' ------------------------------------------------------------------------------------------------------------
    ' Returns the first row of the table, or Nothing if the table is empty.
    Friend Shared Function GetDataRow(
        ByVal scConnection As SqlConnection,
        ByVal stTransaction As SqlTransaction) As clsDbDORREZO_UserField.clsDrDORREZO_UserField

		' Set before the Try so an empty result returns Nothing; the If below replaces it only
		' when a row exists.
		GetDataRow = Nothing
        Try
    
            Dim strSQL As String
            ' No WHERE and no ORDER BY: the whole table is read and only one row is kept, and the
            ' statement does not fix which row comes first.
            strSQL = "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] FROM [DORREZO_UserField]"
            
            ' stTransaction is handed to the command so the read runs inside the caller's
            ' transaction; Nothing is accepted when the connection has none pending.
            Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    ' The table lives only inside this Using, and only the row reference taken
                    ' below leaves the method.
                    Using dtTable As New clsDbDORREZO_UserField.clsDtDORREZO_UserField
                        daAdapter.Fill(dtTable)
                        ' The cast relies on the typed table creating its rows as
                        ' clsDrDORREZO_UserField. All rows are read, but every row after the first
                        ' is discarded.
                        If dtTable.Rows.Count > 0 Then GetDataRow = CType(dtTable.Rows(0), clsDbDORREZO_UserField.clsDrDORREZO_UserField)
                    End Using
                End Using
            End Using
        
		Catch excError As System.Threading.ThreadAbortException
			Throw
        
		Catch excError As Exception
			Throw New ApplicationException("clsDbDORREZO_UserField.GetDataRow: Error retrieving data from table ""DORREZO_UserField"": " & excError.Message, excError)
    
		End Try
	
	End Function
	' GetDataRow

	' ------------------------------------------------------------------------------------------------------------
    ' Returns the first matching row, or Nothing if no records are found.
    Friend Shared Function GetDataRow(
        ByVal scConnection As SqlConnection,
        ByVal stTransaction As SqlTransaction,
        ByVal ParamArray aspParams() As SqlParameter) As clsDbDORREZO_UserField.clsDrDORREZO_UserField

		GetDataRow = Nothing
        Try
    
            Dim strSQL As String
            Dim asParts As New List(Of String)
            strSQL = "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] FROM [DORREZO_UserField]"
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                End If
                ' Every condition is equality here, strings included; with an empty array this
                ' overload behaves like the two-argument GetDataRow.
                asParts.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
            Next
            If (asParts.Count > 0) Then strSQL += " WHERE " + Join(asParts.ToArray(), " AND ")

            Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    Using dtTable As New clsDbDORREZO_UserField.clsDtDORREZO_UserField
                        daAdapter.Fill(dtTable)
                        ' When several rows match, the one returned is the first the server
                        ' delivered; without an ORDER BY that choice is not stable between calls.
                        If (dtTable.Rows.Count > 0) Then GetDataRow = CType(dtTable.Rows(0), clsDbDORREZO_UserField.clsDrDORREZO_UserField)
                    End Using
                End Using
            End Using
        
        Catch excError As System.Threading.ThreadAbortException
            Throw
        
	    Catch excError As Exception
            Throw New ApplicationException("clsDbDORREZO_UserField.GetDataRow: Error retrieving data from table ""DORREZO_UserField"": " & excError.Message, excError)
    
        End Try
	
    End Function
    ' GetDataRow

    ' ------------------------------------------------------------------------------------------------------------
    ' Returns the first matching row, using LIKE for string fields, or Nothing if no records are found.
    Friend Shared Function GetDataRowLike(
        ByVal scConnection As SqlConnection,
        ByVal stTransaction As SqlTransaction,
        ByVal ParamArray aspParams() As SqlParameter) As clsDbDORREZO_UserField.clsDrDORREZO_UserField

		' A pattern such as "Fo%" can match many rows, but only the first one delivered is
		' returned.
		GetDataRowLike = Nothing
        Try
    
            Dim strSQL As String
            Dim asParts As New List(Of String)
            strSQL = "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] FROM [DORREZO_UserField]"
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                End If
                ' Same rule as GetRecordLike: string values use LIKE, and everything else,
                ' including Nothing and DBNull, uses equality.
                If (TypeOf spParam.Value Is String) Then
                    asParts.Add("[" + spParam.ParameterName.Trim("@"c) + "] LIKE " + spParam.ParameterName)
                Else
                    asParts.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
                End If
            Next
            If (asParts.Count > 0) Then strSQL += " WHERE " + Join(asParts.ToArray(), " AND ")

            Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    Using dtTable As New clsDbDORREZO_UserField.clsDtDORREZO_UserField
                        daAdapter.Fill(dtTable)
                        If (dtTable.Rows.Count > 0) Then GetDataRowLike = CType(dtTable.Rows(0), clsDbDORREZO_UserField.clsDrDORREZO_UserField)
                    End Using
                End Using
            End Using
        
        Catch excError As System.Threading.ThreadAbortException
            Throw
        
	    Catch excError As Exception
            Throw New ApplicationException("clsDbDORREZO_UserField.GetDataRow: Error retrieving data from table ""DORREZO_UserField"": " & excError.Message, excError)
    
        End Try
	
    End Function
    ' GetDataRow

    ' ------------------------------------------------------------------------------------------------------------
    ' Returns the row with the given number, or Nothing if it is not found.
    Friend Shared Function GetDataRow(
        ByVal scConnection As SqlConnection,
        ByVal stTransaction As SqlTransaction,
        ByVal intNumber As Integer) As clsDbDORREZO_UserField.clsDrDORREZO_UserField

		GetDataRow = Nothing
        Try
    
            Dim strSQL As String
            ' Filters on [Number] alone; if several rows share the number, the first one delivered
            ' wins.
            strSQL = "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] FROM [DORREZO_UserField] WHERE [Number] = @Number"
            
            Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddWithValue("@Number", intNumber)
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    Using dtTable As New clsDbDORREZO_UserField.clsDtDORREZO_UserField
                        daAdapter.Fill(dtTable)
                        ' Reads the first row only when at least one exists, so an unknown number
                        ' returns the Nothing set above.
                        If dtTable.Rows.Count > 0 Then GetDataRow = CType(dtTable.Rows(0), clsDbDORREZO_UserField.clsDrDORREZO_UserField)
                    End Using
                End Using
            End Using
        
		Catch excError As System.Threading.ThreadAbortException
			Throw
        
		Catch excError As Exception
			Throw New ApplicationException("clsDbDORREZO_UserField.GetDataRow: Error retrieving data from table ""DORREZO_UserField"": " & excError.Message, excError)
    
		End Try
	
	End Function
	' GetDataRow

#End Region
#Region " GetDataTable... Methods "

    ' ------------------------------------------------------------------------------------------------------------
    ' Returns a DataTable with all records of the table.
    Friend Shared Function GetDataTable(
        ByVal scConnection As SqlConnection,
        ByVal stTransaction As SqlTransaction) As clsDbDORREZO_UserField.clsDtDORREZO_UserField

        ' Reads the whole table, unfiltered and unsorted, inside the caller's transaction and
        ' returns it as a typed table.
        Try
    
            Dim strSQL As String
            strSQL = "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] FROM [DORREZO_UserField]"
            
            Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    ' Created before Fill, so an empty source table yields an empty typed table
                    ' rather than Nothing.
                    GetDataTable = New clsDbDORREZO_UserField.clsDtDORREZO_UserField
                    daAdapter.Fill(GetDataTable)
                End Using
            End Using
        
		Catch excError As System.Threading.ThreadAbortException
			Throw
        
		Catch excError As Exception
			Throw New ApplicationException("clsDbDORREZO_UserField.GetDataTable: Error retrieving data from table ""DORREZO_UserField"": " & excError.Message, excError)
    
		End Try
	
	End Function
	' GetDataTable
    ' ------------------------------------------------------------------------------------------------------------
    ' Returns a DataTable with all records of the table, in the given order.
    Friend Shared Function GetDataTableSort(
        ByVal strOrderBy As String,
        ByVal scConnection As SqlConnection,
        ByVal stTransaction As SqlTransaction) As clsDbDORREZO_UserField.clsDtDORREZO_UserField

        Try
    
            Dim strSQL As String
            ' Validated here, before the statement text exists, because the clause is spliced in
            ' literally.
            If (Not CheckOrderByClause(strOrderBy)) Then
                Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            ' "[Name] DESC, Number" gives "... FROM [DORREZO_UserField] ORDER BY [Name] DESC,
            ' Number".
            strSQL = "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] FROM [DORREZO_UserField] ORDER BY " + strOrderBy
            
            Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    GetDataTableSort = New clsDbDORREZO_UserField.clsDtDORREZO_UserField
                    daAdapter.Fill(GetDataTableSort)
                End Using
            End Using
        
		Catch excError As System.Threading.ThreadAbortException
			Throw
        
		Catch excError As Exception
			Throw New ApplicationException("clsDbDORREZO_UserField.GetDataTable: Error retrieving data from table ""DORREZO_UserField"": " & excError.Message, excError)
    
		End Try
	
	End Function
	' GetDataTable
    ' ------------------------------------------------------------------------------------------------------------
    ' Returns a DataTable with the matching records.
    Friend Shared Function GetDataTable(
        ByVal scConnection As SqlConnection,
        ByVal stTransaction As SqlTransaction,
        ByVal ParamArray aspParams() As SqlParameter) As clsDbDORREZO_UserField.clsDtDORREZO_UserField

        ' Uses the exact-match filter of the ParamArray GetRecord, but returns a typed table read
        ' inside the caller's transaction.
        Try

            Dim strSQL As String
            Dim asParts As New List(Of String)
            strSQL = "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] FROM [DORREZO_UserField]"
            For Each spParam As SqlParameter In aspParams
                If (Not spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                End If
                asParts.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
            Next
            ' Conditions are joined with AND, so each added parameter narrows the result; no
            ' parameters return the full table.
            If (asParts.Count > 0) Then strSQL += " WHERE " + Join(asParts.ToArray(), " AND ")

            Using cmdSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmdSelect)
                    GetDataTable = New clsDbDORREZO_UserField.clsDtDORREZO_UserField
                    ' Unlike the GetDataRow methods, the filled table is returned rather than
                    ' disposed, so the caller owns it.
                    daAdapter.Fill(GetDataTable)
                End Using
            End Using

        Catch excError As System.Threading.ThreadAbortException
            Throw

        Catch excError As Exception
            Throw New ApplicationException("clsDbDORREZO_UserField.GetDataTable: Error retrieving data from table ""DORREZO_UserField"": " & excError.Message, excError)

        End Try

    End Function
    ' GetDataTable

    ' ------------------------------------------------------------------------------------------------------------
    ' Accepts only a list of column names, each optionally followed by ASC or DESC.
    Private Shared Function CheckOrderByClause(ByVal strOrderBy As String) As Boolean
        ' Nothing and "" fail here, so every sort method turns them into its ArgumentException.
        ' Whitespace alone passes this test but fails the pattern, which needs at least one name
        ' character. "Number asc" passes because case is ignored, while "Number DESC Name" fails
        ' because a second name needs a comma.
        If String.IsNullOrEmpty(strOrderBy) Then Return False
        ' Accepts "[Name] DESC, Number" or "DORREZO_UserField.Number". Rejects spaces inside a name,
        ' parentheses, quotes, semicolons and comment marks. Column names are not checked against
        ' the table; an unknown one fails at execution as the wrapped ApplicationException.
        Return Regex.IsMatch(strOrderBy, "^\s*[\w\[\]\.]+(\s+(ASC|DESC))?\s*(,\s*[\w\[\]\.]+(\s+(ASC|DESC))?\s*)*$", RegexOptions.IgnoreCase)
    End Function


#End Region
End Class 
' clsDbDORREZO_UserField
