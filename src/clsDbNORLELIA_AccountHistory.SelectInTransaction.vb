' Reads rows of the NORLELIA_AccountHistory table inside a connection and transaction supplied by
' the caller, and returns them as the typed row, table or set classes. Every method sends the same
' thirty-column SELECT. Some methods add a WHERE clause built from the names of the SqlParameter
' arguments, and some add an ORDER BY clause that is first checked by one regular expression. A
' SqlDataAdapter then fills a new typed container. The Like variants compare string-valued
' parameters with LIKE and all other values with =, while the remaining filtered methods always
' use =. Errors other than thread aborts reach callers as ApplicationException, with the original
' exception kept as the inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Partial Friend NotInheritable Class clsDbNORLELIA_AccountHistory
#Region "Methods - Public - Data Retrieval"
  Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrNORLELIA_AccountHistory
    Dim drReturn As clsDrNORLELIA_AccountHistory = Nothing

    Try
      ' Holds one condition per parameter; they are joined with AND below.
      Dim stlFields As New List(Of String)

      ' The same column list is copied into every method here. A column added to the typed table
      ' must be added to each copy, or Fill leaves it unpopulated.
      Dim strSql As String = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], " & _
             "[AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], " & _
             "[AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " & _
             "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], " & _
             "[CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"

      For Each spParam As SqlParameter In aspParams
        ' The parameter name also serves as the column name, so it must carry the '@' that SQL
        ' Server expects. Checking it here gives a clear message instead of a later SQL syntax
        ' error.
        If Not (spParam.ParameterName.StartsWith("@")) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' String values become LIKE patterns. For example, @Zip = "12%" yields "[Zip] LIKE @Zip",
        ' which matches every zip starting with 12, while a value with no % or _ matches only that
        ' exact text. Any other value, DBNull included, takes the = branch. Under SQL's default
        ' null handling, a comparison with NULL matches no rows.
        If TypeOf (spParam.Value) Is String Then
          ' Trim removes '@' from both ends of the name, so "@CustomerID" becomes the column
          ' "[CustomerID]".
          stlFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          stlFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      ' An empty aspParams leaves out the WHERE clause, so the query covers the whole table. Two
      ' parameters give, for example, " WHERE [CashierID] = @CashierID AND [Zip] LIKE @Zip".
      If (stlFields.Count > 0) Then strSql &= " WHERE " & Join(stlFields.ToArray(), " AND ")

      ' Passing the caller's transaction lets this read see uncommitted changes made in that
      ' transaction. SqlClient requires a command to carry its connection's pending transaction,
      ' and the connection must already be open for a transaction to exist.
      Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
        ' The timeout is fifteen seconds rather than the SqlClient default of thirty. A timeout
        ' raises a SqlException, which the catch below wraps.
        scmCommand.CommandTimeout = 15

        ' AddRange attaches these same SqlParameter objects to this command. SqlClient refuses a
        ' parameter that already belongs to another command's collection, so callers should build
        ' new parameters for each call.
        scmCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
          Using dtDataTable As New clsDtNORLELIA_AccountHistory
            ' Fill matches result columns to the typed table's columns by name and adds one row
            ' per record.
            sdaAdapter.Fill(dtDataTable)

            ' The cast holds only while the typed table creates its rows as
            ' clsDrNORLELIA_AccountHistory.
            If (dtDataTable.Rows.Count > 0) Then drReturn = DirectCast(dtDataTable.Rows(0), clsDrNORLELIA_AccountHistory)
          End Using
        End Using
      End Using
    Catch ex As System.Threading.ThreadAbortException
      ' Thread aborts are rethrown unchanged so they do not look like data errors. This catch must
      ' stay before the general one, which would otherwise take them.
      Throw
    Catch ex As Exception
      ' Every other failure is wrapped here, including the ApplicationException thrown by the '@'
      ' check above. The original cause ends up in InnerException.
      Throw New ApplicationException("clsDbNORLELIA_AccountHistory.GetDataRow: Error retrieving data from table ""NORLELIA_AccountHistory"": " & ex.Message, ex)
    End Try

    ' Nothing here means no row matched; failures never reach this line.
    Return drReturn
  End Function

#Region "Methods - Public - Get Datatable"
  ''' <summary>
  ''' Reads the whole table with no filter and no order, so rows come back in whatever order SQL
  ''' Server returns them.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtNORLELIA_AccountHistory
    Dim dtReturn As clsDtNORLELIA_AccountHistory

    Try
      Dim strSql As String = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], " & _
             "[AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], " & _
             "[AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " & _
             "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], " & _
             "[CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"

      Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
        scmCommand.CommandTimeout = 15

        Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
          ' The table is created inside the Using blocks but not disposed, because it is handed to
          ' the caller.
          dtReturn = New clsDtNORLELIA_AccountHistory
          sdaAdapter.Fill(dtReturn)
        End Using
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_AccountHistory.GetDataTable: Error retrieving data from table ""NORLELIA_AccountHistory"": " & ex.Message, ex)
    End Try

    Return dtReturn
  End Function

  ''' <summary>
  ''' Works like the unfiltered GetDataTable but adds an optional ORDER BY from the caller. A null
  ''' or empty strOrderBy gives an unordered read, while a string of only spaces fails the check and
  ''' throws.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtNORLELIA_AccountHistory
    Dim dtReturn As clsDtNORLELIA_AccountHistory

    Try
      ' Only a comma-separated list of column names is allowed, each plain or in square brackets,
      ' optionally qualified with periods and followed by ASC or DESC. For example, "[Time] DESC, ID"
      ' passes, but "Amount-1" and "ABS(Amount)" are rejected. Column names are not checked
      ' against the table, so unknown column names fail only when SQL Server runs the query.
      If Not Regex.IsMatch(If(strOrderBy, ""), "^(\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then
        ' The message repeats the rejected text, and the catch below wraps it like any other
        ' error.
        Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
      End If

      Dim strSql As String = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], " & _
             "[AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], " & _
             "[AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " & _
             "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], " & _
             "[CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"
      ' Trim treats Nothing as empty, so a null strOrderBy (which passed the check through
      ' If(strOrderBy, "")) adds no ORDER BY. The text is appended exactly as given; for example,
      ' "Amount desc" stays lower-case, which SQL Server accepts.
      If Trim(strOrderBy) <> "" Then strSql &= " ORDER BY " & strOrderBy

      Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
        scmCommand.CommandTimeout = 15

        Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
          dtReturn = New clsDtNORLELIA_AccountHistory
          sdaAdapter.Fill(dtReturn)
        End Using
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_AccountHistory.GetDataTable: Error retrieving data from table ""NORLELIA_AccountHistory"": " & ex.Message, ex)
    End Try

    Return dtReturn
  End Function

  ''' <summary>
  ''' Filters with an exact = match for every condition, even strings, so a value of "12%" looks for
  ''' that literal text. With no parameters it returns the same rows as the unfiltered overload. A
  ''' call passing only connection and transaction resolves to that non-ParamArray overload.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_AccountHistory
    Dim dtReturn As clsDtNORLELIA_AccountHistory

    Try
      Dim stlFields As New List(Of String)

      Dim strSql As String = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], " & _
             "[AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], " & _
             "[AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " & _
             "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], " & _
             "[CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"

      For Each spParam As SqlParameter In aspParams
        If Not (spParam.ParameterName.StartsWith("@")) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' For example, @TransactionType adds "[TransactionType] = @TransactionType". Each
        ' parameter names exactly one column, so two conditions on the same column cannot be
        ' expressed.
        stlFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If (stlFields.Count > 0) Then strSql &= " WHERE " & Join(stlFields.ToArray(), " AND ")

      Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
        scmCommand.CommandTimeout = 15

        ' The placeholders in the WHERE text come from these same parameters, so every placeholder
        ' has a matching value.
        scmCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
          dtReturn = New clsDtNORLELIA_AccountHistory
          sdaAdapter.Fill(dtReturn)
        End Using
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_AccountHistory.GetDataTable: Error retrieving data from table ""NORLELIA_AccountHistory"": " & ex.Message, ex)
    End Try

    Return dtReturn
  End Function

  ''' <summary>
  ''' Combines the exact-match filter with an optional ORDER BY. Unlike GetDataTableSort, the '@'
  ''' check runs before the sort check, so a call that fails both reports the parameter name.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_AccountHistory
    Dim dtReturn As clsDtNORLELIA_AccountHistory

    Try
      Dim stlFields As New List(Of String)

      Dim strSql As String = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], " & _
             "[AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], " & _
             "[AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " & _
             "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], " & _
             "[CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"

      For Each spParam As SqlParameter In aspParams
        If Not (spParam.ParameterName.StartsWith("@")) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        stlFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If (stlFields.Count > 0) Then strSql &= " WHERE " & Join(stlFields.ToArray(), " AND ")
      ' Uses the same pattern as the other sort methods: an optional comma-separated list of
      ' column references, each with optional ASC or DESC. Anything else, such as a function call
      ' or a second statement, throws before the command is built.
      If Not Regex.IsMatch(If(strOrderBy, ""), "^(\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then
        Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
      End If
      ' ORDER BY must follow WHERE, which is why the WHERE text is appended first. For example,
      ' "ID DESC" with @CashierID gives "... WHERE [CashierID] = @CashierID ORDER BY ID DESC".
      If Trim(strOrderBy) <> "" Then strSql &= " ORDER BY " & strOrderBy

      Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
        scmCommand.CommandTimeout = 15

        scmCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
          dtReturn = New clsDtNORLELIA_AccountHistory
          sdaAdapter.Fill(dtReturn)
        End Using
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_AccountHistory.GetDataTable: Error retrieving data from table ""NORLELIA_AccountHistory"": " & ex.Message, ex)
    End Try

    Return dtReturn
  End Function

  ''' <summary>
  ''' Works like GetDataRowLike but returns every matching row instead of only the first.
  ''' </summary>
  Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_AccountHistory
    Dim dtReturn As clsDtNORLELIA_AccountHistory

    Try
      Dim stlFields As New List(Of String)

      Dim strSql As String = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], " & _
             "[AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], " & _
             "[AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " & _
             "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], " & _
             "[CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"

      For Each spParam As SqlParameter In aspParams
        If Not (spParam.ParameterName.StartsWith("@")) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Because string values use LIKE, % and _ in them act as wildcards. To match those
        ' characters literally, the caller must bracket them, for example "50[%]".
        If TypeOf (spParam.Value) Is String Then
          stlFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          stlFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If (stlFields.Count > 0) Then strSql &= " WHERE " & Join(stlFields.ToArray(), " AND ")

      Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
        scmCommand.CommandTimeout = 15

        scmCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
          dtReturn = New clsDtNORLELIA_AccountHistory
          sdaAdapter.Fill(dtReturn)
        End Using
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_AccountHistory.GetDataTable: Error retrieving data from table ""NORLELIA_AccountHistory"": " & ex.Message, ex)
    End Try

    Return dtReturn
  End Function

  ''' <summary>
  ''' Combines the LIKE/= filter of GetDataTableLike with the optional ORDER BY. The result is
  ''' ordered only when strOrderBy is not empty.
  ''' </summary>
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_AccountHistory
    Dim dtReturn As clsDtNORLELIA_AccountHistory

    Try
      Dim stlFields As New List(Of String)

      Dim strSql As String = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], " & _
             "[AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], " & _
             "[AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " & _
             "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], " & _
             "[CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"

      For Each spParam As SqlParameter In aspParams
        If Not (spParam.ParameterName.StartsWith("@")) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        If TypeOf (spParam.Value) Is String Then
          stlFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          stlFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If (stlFields.Count > 0) Then strSql &= " WHERE " & Join(stlFields.ToArray(), " AND ")
      If Not Regex.IsMatch(If(strOrderBy, ""), "^(\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then
        Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
      End If
      ' Without ORDER BY, rows come back in no guaranteed order, even when the filter is the same
      ' between calls.
      If Trim(strOrderBy) <> "" Then strSql &= " ORDER BY " & strOrderBy

      Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
        scmCommand.CommandTimeout = 15

        scmCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
          dtReturn = New clsDtNORLELIA_AccountHistory
          sdaAdapter.Fill(dtReturn)
        End Using
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_AccountHistory.GetDataTable: Error retrieving data from table ""NORLELIA_AccountHistory"": " & ex.Message, ex)
    End Try

    Return dtReturn
  End Function
#End Region

#Region "Methods - Public - Get Dataset"
  ''' <summary>
  ''' Fills a typed set instead of a table. Rows go into the set's table named
  ''' "NORLELIA_AccountHistory".
  ''' </summary>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsNORLELIA_AccountHistory
    Dim dsReturn As clsDsNORLELIA_AccountHistory

    Try
      Dim strSql As String = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], " & _
             "[AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], " & _
             "[AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " & _
             "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], " & _
             "[CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"

      Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
        scmCommand.CommandTimeout = 15

        Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
          dsReturn = New clsDsNORLELIA_AccountHistory
          ' The table name tells Fill which table in the set to load. If the set has no table with
          ' that name, Fill creates one and infers its columns from the result.
          sdaAdapter.Fill(dsReturn, "NORLELIA_AccountHistory")
        End Using
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_AccountHistory.GetDataSet: Error retrieving data from table ""NORLELIA_AccountHistory"": " & ex.Message, ex)
    End Try

    Return dsReturn
  End Function

  ''' <summary>
  ''' Typed-set version of GetDataTableSort, with the same sort check and ORDER BY handling.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsNORLELIA_AccountHistory
    Dim dsReturn As clsDsNORLELIA_AccountHistory

    Try
      ' The check runs before any SQL is built, so a rejected sort string never reaches the
      ' server.
      If Not Regex.IsMatch(If(strOrderBy, ""), "^(\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then
        Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
      End If

      Dim strSql As String = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], " & _
             "[AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], " & _
             "[AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " & _
             "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], " & _
             "[CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"
      If Trim(strOrderBy) <> "" Then strSql &= " ORDER BY " & strOrderBy

      Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
        scmCommand.CommandTimeout = 15

        Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
          dsReturn = New clsDsNORLELIA_AccountHistory
          sdaAdapter.Fill(dsReturn, "NORLELIA_AccountHistory")
        End Using
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_AccountHistory.GetDataSet: Error retrieving data from table ""NORLELIA_AccountHistory"": " & ex.Message, ex)
    End Try

    Return dsReturn
  End Function

  ''' <summary>
  ''' Typed-set version of the exact-match GetDataTable overload; string values are compared with =,
  ''' not LIKE.
  ''' </summary>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_AccountHistory
    Dim dsReturn As clsDsNORLELIA_AccountHistory

    Try
      Dim stlFields As New List(Of String)

      Dim strSql As String = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], " & _
             "[AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], " & _
             "[AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], " & _
             "[CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], " & _
             "[CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"

      For Each spParam As SqlParameter In aspParams
        If Not (spParam.ParameterName.StartsWith("@")) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        stlFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      ' Without parameters, this overload returns the whole table, just like the parameterless
      ' GetDataSet.
      If (stlFields.Count > 0) Then strSql &= " WHERE " & Join(stlFields.ToArray(), " AND ")

      Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
        scmCommand.CommandTimeout = 15

        scmCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlClient.SqlDataAdapter(scmCommand)
          dsReturn = New clsDsNORLELIA_AccountHistory
          ' Each call returns a new set, so no rows from earlier calls are carried over.
          sdaAdapter.Fill(dsReturn, "NORLELIA_AccountHistory")
        End Using
      End Using
    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_AccountHistory.GetDataSet: Error retrieving data from table ""NORLELIA_AccountHistory"": " & ex.Message, ex)
    End Try

    Return dsReturn
  End Function
#End Region

#End Region

End Class
