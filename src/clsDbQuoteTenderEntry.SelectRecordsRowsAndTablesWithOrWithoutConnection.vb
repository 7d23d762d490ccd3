' Reads rows of the QuoteTenderEntry table into typed data sets, data tables and single data rows,
' choosing the rows by optional equality or LIKE filters and an optional validated sort. Each
' caller-supplied SqlParameter becomes one WHERE clause: its name minus the '@' is the column it
' tests. The clauses are joined with AND, and the parameter is bound to the command as the value.
' GetRecord and GetRecordLike open their own connection from the application settings, while the
' other methods run on a connection the caller supplies. Every method wraps failures in an
' ApplicationException, except ThreadAbortException, which passes through unchanged.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbQuoteTenderEntry


#Region " Get Records "

  ''' <summary>
  ''' Returns a new clsDsQuoteTenderEntry holding every row whose columns equal the given
  ''' parameters, or every row of the table when no parameters are passed.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsQuoteTenderEntry

    Try

      ' Builds one "[Column] = @Column" clause per parameter, so the parameter names must match
      ' column names of QuoteTenderEntry exactly.
      Dim aslClauses As New List(Of String)
      For Each spParameter As SqlParameter In aspParams
        ' The check runs before any SQL is built or sent, so a single badly named parameter fails
        ' the whole call.
        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If
        ' Trim removes '@' from both ends of the name, so "@OrderID" yields the clause "[OrderID]
        ' = @OrderID", and the placeholder still binds to the same parameter.
        aslClauses.Add("[" & spParameter.ParameterName.Trim("@"c) & "]" & " = " & spParameter.ParameterName)
      Next

      Dim strSQL As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
      ' With no clauses the WHERE keyword is left out entirely; two parameters such as @OrderID
      ' and @TenderID give "WHERE [OrderID] = @OrderID AND [TenderID] = @TenderID".
      If aslClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(aslClauses.ToArray, " AND ")
      End If
      Dim dsDataSource As New clsDsQuoteTenderEntry

      ' The Using block disposes the connection even when Open, Fill or the parameter binding
      ' throws, so no connection is left open on the error path.
      Using cnRMS As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cnRMS.Open()
        Using cmSelect As SqlCommand = New SqlCommand(strSQL, cnRMS)
          cmSelect.CommandTimeout = 15
          ' AddRange attaches the caller's own SqlParameter objects to this command; a
          ' SqlParameter can belong to only one SqlParameterCollection at a time.
          cmSelect.Parameters.AddRange(aspParams)
          Using daAdapter As New SqlDataAdapter(cmSelect)
            ' Fills the data set's table named QuoteTenderEntry, so the result comes back through
            ' the typed table of that name and not through a new untyped one.
            daAdapter.Fill(dsDataSource, "QuoteTenderEntry")
          End Using
        End Using
        cnRMS.Close()
      End Using

      Return dsDataSource

    Catch exp As Threading.ThreadAbortException
      ' ThreadAbortException is rethrown as it is, so the abort is not hidden inside the
      ' ApplicationException wrapper below.
      Throw
    Catch exp As Exception
      ' The original exception is kept as InnerException; the message repeats its text so it shows
      ' in logs that print only the outer message.
      Throw New ApplicationException("clsDbQuoteTenderEntry.GetRecord: Error retrieving data from table ""QuoteTenderEntry"": " & exp.Message, exp)
    End Try

  End Function

  ''' <summary>
  ''' Works like GetRecord, but a parameter whose value is a String is matched with LIKE, so the
  ''' caller's value can carry SQL wildcards such as "%" and "_".
  ''' </summary>
  Friend Shared Overloads Function GetRecordLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsQuoteTenderEntry

    Try

      Dim aslClauses As New List(Of String)
      For Each spParameter As SqlParameter In aspParams
        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If
        ' Only String values get LIKE. A DBNull, a number or any other non-string value still uses
        ' "=", so for example @Amount = 10 stays an exact match.
        If TypeOf spParameter.Value Is String Then
          ' No wildcards are added here, so a value without "%" or "_" behaves like an exact
          ' match; "4111%" matches any value starting with those digits.
          aslClauses.Add("[" & spParameter.ParameterName.Trim("@"c) & "]" & " LIKE " & spParameter.ParameterName)
        Else
          aslClauses.Add("[" & spParameter.ParameterName.Trim("@"c) & "]" & " = " & spParameter.ParameterName)
        End If
      Next

      Dim strSQL As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
      If aslClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(aslClauses.ToArray, " AND ")
      End If
      Dim dsDataSource As New clsDsQuoteTenderEntry

      Using cnRMS As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cnRMS.Open()
        Using cmSelect As SqlCommand = New SqlCommand(strSQL, cnRMS)
          cmSelect.CommandTimeout = 15
          cmSelect.Parameters.AddRange(aspParams)
          Using daAdapter As New SqlDataAdapter(cmSelect)
            daAdapter.Fill(dsDataSource, "QuoteTenderEntry")
          End Using
        End Using
        cnRMS.Close()
      End Using

      Return dsDataSource

    Catch exp As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbQuoteTenderEntry.GetRecord: Error retrieving data from table ""QuoteTenderEntry"": " & exp.Message, exp)
    End Try

  End Function

  ''' <summary>
  ''' Returns the first row of an unfiltered select on the caller's connection, or Nothing when the
  ''' table is empty.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDbQuoteTenderEntry.clsDrQuoteTenderEntry

    Dim drDataRow As clsDbQuoteTenderEntry.clsDrQuoteTenderEntry = Nothing
    Dim strSQL As String

    Try

      strSQL = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"

      ' If the connection is closed, SqlDataAdapter.Fill opens it and closes it again; if it is
      ' already open, it is left open for the caller.
      Using cmSelect As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection)
        cmSelect.CommandTimeout = 15
        Using daAdapter As New SqlClient.SqlDataAdapter(cmSelect)
          Using dtDataTable As New clsDbQuoteTenderEntry.clsDtQuoteTenderEntry
            daAdapter.Fill(dtDataTable)
            ' Without an ORDER BY, the order of the rows depends on the server, so which row
            ' becomes "first" is not fixed when there are several.
            If dtDataTable.Rows.Count > 0 Then
              ' The cast relies on the typed table producing rows of type clsDrQuoteTenderEntry.
              drDataRow = DirectCast(dtDataTable.Rows(0), clsDbQuoteTenderEntry.clsDrQuoteTenderEntry)
            End If
          End Using 'dtDataTable
        End Using 'daAdapter
      End Using 'cmSelect

    Catch exp As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataRow: Error retrieving data from table ""QuoteTenderEntry"": " & exp.Message, exp)
    End Try

    ' The return sits outside the Try, so on an empty result the initial Nothing is returned and
    ' no exception is raised.
    Return drDataRow

  End Function

  ''' <summary>
  ''' Same equality filtering as GetRecord, but it runs on the caller's connection and returns only
  ''' the first matching row, or Nothing when no row matches.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbQuoteTenderEntry.clsDrQuoteTenderEntry

    Dim drDataRow As clsDbQuoteTenderEntry.clsDrQuoteTenderEntry = Nothing

    Try

      Dim aslClauses As New List(Of String)
      For Each spParameter As SqlParameter In aspParams
        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If
        aslClauses.Add("[" & spParameter.ParameterName.Trim("@"c) & "]" & " = " & spParameter.ParameterName)
      Next

      Dim strSQL As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
      If aslClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(aslClauses.ToArray, " AND ")
      End If

      Using cmSelect As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection)
        cmSelect.CommandTimeout = 15
        ' Binding the same parameter objects whose names built the clauses keeps every "@Name"
        ' placeholder in the SQL matched to a value.
        cmSelect.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmSelect)
          Using dtDataTable As New clsDbQuoteTenderEntry.clsDtQuoteTenderEntry
            daAdapter.Fill(dtDataTable)
            If dtDataTable.Rows.Count > 0 Then
              drDataRow = DirectCast(dtDataTable.Rows(0), clsDbQuoteTenderEntry.clsDrQuoteTenderEntry)
            End If
          End Using 'dtDataTable
        End Using 'daAdapter
      End Using 'cmSelect

    Catch exp As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataRow: Error retrieving data from table ""QuoteTenderEntry"": " & exp.Message, exp)
    End Try

    Return drDataRow

  End Function

  ''' <summary>
  ''' The single-row form of the LIKE search: String values use LIKE, others use "=", and only the
  ''' first matching row is returned, or Nothing.
  ''' </summary>
  Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbQuoteTenderEntry.clsDrQuoteTenderEntry

    Dim drDataRow As clsDbQuoteTenderEntry.clsDrQuoteTenderEntry = Nothing

    Try

      Dim aslClauses As New List(Of String)
      For Each spParameter As SqlParameter In aspParams
        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If
        ' The choice between LIKE and "=" depends on the runtime type of Value, not on the
        ' declared SqlDbType of the parameter.
        If TypeOf spParameter.Value Is String Then
          aslClauses.Add("[" & spParameter.ParameterName.Trim("@"c) & "]" & " LIKE " & spParameter.ParameterName)
        Else
          aslClauses.Add("[" & spParameter.ParameterName.Trim("@"c) & "]" & " = " & spParameter.ParameterName)
        End If
      Next

      Dim strSQL As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
      If aslClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(aslClauses.ToArray, " AND ")
      End If

      Using cmSelect As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection)
        cmSelect.CommandTimeout = 15
        cmSelect.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmSelect)
          Using dtDataTable As New clsDbQuoteTenderEntry.clsDtQuoteTenderEntry
            daAdapter.Fill(dtDataTable)
            If dtDataTable.Rows.Count > 0 Then
              drDataRow = DirectCast(dtDataTable.Rows(0), clsDbQuoteTenderEntry.clsDrQuoteTenderEntry)
            End If
          End Using 'dtDataTable
        End Using 'daAdapter
      End Using 'cmSelect

    Catch exp As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataRow: Error retrieving data from table ""QuoteTenderEntry"": " & exp.Message, exp)
    End Try

    Return drDataRow

  End Function

  ''' <summary>
  ''' Looks up one row by its ID, returning Nothing when no row has that ID.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDbQuoteTenderEntry.clsDrQuoteTenderEntry

    Dim drDataRow As clsDbQuoteTenderEntry.clsDrQuoteTenderEntry = Nothing
    Dim strSQL As String

    Try

      strSQL = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry] WHERE [ID] = @ID"

      Using cmSelect As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection)
        cmSelect.CommandTimeout = 15
        ' AddWithValue infers the parameter type from the Integer argument, so @ID is sent as an
        ' int parameter.
        cmSelect.Parameters.AddWithValue("@ID", intID)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmSelect)
          Using dtDataTable As New clsDbQuoteTenderEntry.clsDtQuoteTenderEntry
            daAdapter.Fill(dtDataTable)
            If dtDataTable.Rows.Count > 0 Then
              drDataRow = DirectCast(dtDataTable.Rows(0), clsDbQuoteTenderEntry.clsDrQuoteTenderEntry)
            End If
          End Using 'dtDataTable
        End Using 'daAdapter
      End Using 'cmSelect

    Catch exp As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataRow: Error retrieving data from table ""QuoteTenderEntry"": " & exp.Message, exp)
    End Try

    Return drDataRow

  End Function

  ''' <summary>
  ''' Returns every row of the table in a new typed table. The table is not disposed here, because
  ''' ownership passes to the caller.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) As clsDbQuoteTenderEntry.clsDtQuoteTenderEntry

    Dim dtDataTable As clsDbQuoteTenderEntry.clsDtQuoteTenderEntry
    Dim strSQL As String

    Try

      strSQL = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"

      Using cmSelect As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection)
        cmSelect.CommandTimeout = 15
        Using daAdapter As New SqlClient.SqlDataAdapter(cmSelect)
          ' The table is created inside the Try, so on any failure the method throws and never
          ' returns a partly filled table.
          dtDataTable = New clsDbQuoteTenderEntry.clsDtQuoteTenderEntry
          daAdapter.Fill(dtDataTable)
        End Using 'daAdapter
      End Using 'cmSelect

    Catch exp As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataTable: Error retrieving data from table ""QuoteTenderEntry"": " & exp.Message, exp)
    End Try

    Return dtDataTable

  End Function

  ''' <summary>
  ''' Returns all rows sorted by a caller-supplied ORDER BY list. The list is written into the SQL
  ''' text, so it is validated by CheckOrderBy first.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDbQuoteTenderEntry.clsDtQuoteTenderEntry

    Dim dtDataTable As clsDbQuoteTenderEntry.clsDtQuoteTenderEntry
    Dim strSQL As String

    Try

      ' CheckOrderBy throws on Nothing or on anything other than column names with optional
      ' ASC/DESC; "Amount DESC, [ID]" passes, while "Amount + 1" is rejected before the query is
      ' built.
      strSQL = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry] ORDER BY " & CheckOrderBy(strOrderBy)

      Using cmSelect As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection)
        cmSelect.CommandTimeout = 15
        Using daAdapter As New SqlClient.SqlDataAdapter(cmSelect)
          dtDataTable = New clsDbQuoteTenderEntry.clsDtQuoteTenderEntry
          daAdapter.Fill(dtDataTable)
        End Using 'daAdapter
      End Using 'cmSelect

    Catch exp As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataTable: Error retrieving data from table ""QuoteTenderEntry"": " & exp.Message, exp)
    End Try

    Return dtDataTable

  End Function

  ''' <summary>
  ''' Returns all rows whose columns equal the given parameters, as a typed table on the caller's
  ''' connection; with no parameters it returns the whole table.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbQuoteTenderEntry.clsDtQuoteTenderEntry

    Dim dtDataTable As clsDbQuoteTenderEntry.clsDtQuoteTenderEntry

    Try

      Dim aslClauses As New List(Of String)
      For Each spParameter As SqlParameter In aspParams
        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If
        aslClauses.Add("[" & spParameter.ParameterName.Trim("@"c) & "]" & " = " & spParameter.ParameterName)
      Next

      Dim strSQL As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
      If aslClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(aslClauses.ToArray, " AND ")
      End If

      Using cmSelect As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection)
        cmSelect.CommandTimeout = 15
        cmSelect.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmSelect)
          dtDataTable = New clsDbQuoteTenderEntry.clsDtQuoteTenderEntry
          daAdapter.Fill(dtDataTable)
        End Using 'daAdapter
      End Using 'cmSelect

    Catch exp As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataTable: Error retrieving data from table ""QuoteTenderEntry"": " & exp.Message, exp)
    End Try

    Return dtDataTable

  End Function

  ''' <summary>
  ''' Combines the equality filter of GetDataTable with the validated sort of GetDataTableSort.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbQuoteTenderEntry.clsDtQuoteTenderEntry

    Dim dtDataTable As clsDbQuoteTenderEntry.clsDtQuoteTenderEntry

    Try

      Dim aslClauses As New List(Of String)
      For Each spParameter As SqlParameter In aspParams
        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If
        aslClauses.Add("[" & spParameter.ParameterName.Trim("@"c) & "]" & " = " & spParameter.ParameterName)
      Next

      Dim strSQL As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
      If aslClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(aslClauses.ToArray, " AND ")
      End If
      ' ORDER BY is appended after the optional WHERE, as SQL requires. Because an invalid sort
      ' throws before the command is created, nothing reaches the server in that case.
      strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

      Using cmSelect As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection)
        cmSelect.CommandTimeout = 15
        cmSelect.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmSelect)
          dtDataTable = New clsDbQuoteTenderEntry.clsDtQuoteTenderEntry
          daAdapter.Fill(dtDataTable)
        End Using 'daAdapter
      End Using 'cmSelect

    Catch exp As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataTable: Error retrieving data from table ""QuoteTenderEntry"": " & exp.Message, exp)
    End Try

    Return dtDataTable

  End Function

  ''' <summary>
  ''' Returns all rows matching the parameters as a typed table, using LIKE for String values and
  ''' "=" for all others, on the caller's connection.
  ''' </summary>
  Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbQuoteTenderEntry.clsDtQuoteTenderEntry

    Dim dtDataTable As clsDbQuoteTenderEntry.clsDtQuoteTenderEntry

    Try

      Dim aslClauses As New List(Of String)
      For Each spParameter As SqlParameter In aspParams
        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If
        ' Non-string values such as dates or numbers keep exact matching, because LIKE would
        ' compare them as text.
        If TypeOf spParameter.Value Is String Then
          aslClauses.Add("[" & spParameter.ParameterName.Trim("@"c) & "]" & " LIKE " & spParameter.ParameterName)
        Else
          aslClauses.Add("[" & spParameter.ParameterName.Trim("@"c) & "]" & " = " & spParameter.ParameterName)
        End If
      Next

      Dim strSQL As String = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
      If aslClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(aslClauses.ToArray, " AND ")
      End If

      Using cmSelect As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, scConnection)
        cmSelect.CommandTimeout = 15
        cmSelect.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmSelect)
          dtDataTable = New clsDbQuoteTenderEntry.clsDtQuoteTenderEntry
          daAdapter.Fill(dtDataTable)
        End Using 'daAdapter
      End Using 'cmSelect

    Catch exp As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataTable: Error retrieving data from table ""QuoteTenderEntry"": " & exp.Message, exp)
    End Try

    Return dtDataTable

  End Function

#End Region

  ' Accepts only a list of column names, each optionally followed by ASC or DESC.
  Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
    ' The pattern allows word characters inside optional square brackets, separated by commas with
    ' optional whitespace, and the whole string must match from start to end. Quotes, semicolons,
    ' parentheses, dots and operators therefore fail the match.
    If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
      Throw New ApplicationException("Invalid sort order: " & strOrderBy)
    End If
    Return strOrderBy
  End Function

End Class
