Option Explicit On 
Option Infer Off
Option Strict On

Partial Friend NotInheritable Class clsDbNORLELIA_AccountHistory

#Region " Retrieval functions "

  ' Retrieves data from the NORLELIA_AccountHistory table into a strongly-typed dataset
  Friend Shared Function GetDataSet( _
          ByVal scConnection As SqlClient.SqlConnection, _
          ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
          As clsDsNORLELIA_AccountHistory
    ' The ThreadAbortException handler has to stay ahead of the general handler, because the first
    ' matching Catch wins. The checks inside this Try throw their own exceptions, such as the one
    ' for a bad parameter name. The general handler below catches those too, so they come out
    ' wrapped in a second ApplicationException.
    Try
      Dim lstConditions As New List(Of String)
      Dim strSql As String  ' SELECT statement

      ' Build SELECT statement
      strSql = _
      "SELECT " & _
      "[ID], " & _
      "[CashierID], " & _
      "[CustomerID], " & _
      "[TransactionNumber], " & _
      "[TransactionType], " & _
      "[Time], " & _
      "[AccountNumber], " & _
      "[ExpiryDate], " & _
      "[Amount], " & _
      "[Gratuity], " & _
      "[CashBack], " & _
      "[Street], " & _
      "[Zip], " & _
      "[ResultCode], " & _
      "[AVSResultCode], " & _
      "[CVVResultCode], " & _
      "[CustomText1], " & _
      "[CustomText2], " & _
      "[CustomText3], " & _
      "[CustomText4], " & _
      "[CustomText5], " & _
      "[CustomNumber1], " & _
      "[CustomNumber2], " & _
      "[CustomNumber3], " & _
      "[CustomNumber4], " & _
      "[CustomNumber5], " & _
      "[CustomStatus], " & _
      "[Signature], " & _
      "[LastUpdated], " & _
      "[DBTimeStamp] " & _
      "FROM [NORLELIA_AccountHistory]"

      ' Add conditions for WHERE clause
      For Each ParamItem As SqlClient.SqlParameter In aspParams
        ' Each parameter name doubles as a column name. "@CustomerID" becomes the condition
        ' "[CustomerID] = @CustomerID", so the text after the '@' must match a column of the table
        ' exactly.
        If Not ParamItem.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  ParamItem.ParameterName)
        End If

        ' ParameterName includes the leading '@'
        lstConditions.Add("[" & ParamItem.ParameterName.Trim("@"c) & "] = " & _
                            ParamItem.ParameterName)
      Next

      ' Add a WHERE clause to the SQL statement if we have any conditions for it
      If lstConditions.Count > 0 Then
        ' Conditions are joined with AND, so a row must match every parameter. For example,
        ' "@CustomerID" and "@CashierID" give "WHERE [CustomerID] = @CustomerID AND [CashierID] =
        ' @CashierID". With no parameters there is no WHERE clause, and every row of the table is
        ' loaded.
        strSql &= " WHERE " & Join(lstConditions.ToArray, " AND ")
      End If

      ' Create objects for data access
      Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection)

        ' Add a reasonable timeout value
        cmdToExecute.CommandTimeout = 15

        ' Add parameters to SqlCommand
        cmdToExecute.Parameters.AddRange(aspParams)

        Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)

          ' Fill the DataSet
          Dim dsData As New clsDsNORLELIA_AccountHistory
          ' Fill opens the connection if it is closed and closes it again afterwards, while an
          ' already open connection is left open. The source table name matches the typed table in
          ' clsDsNORLELIA_AccountHistory, so the rows are loaded into that table.
          daToExecute.Fill(dsData, "NORLELIA_AccountHistory")

          ' The command and adapter are disposed as the Using blocks exit, but the dataset is not;
          ' the caller owns it.
          Return dsData
        End Using
      End Using
    Catch exThreadAbort As Threading.ThreadAbortException
      ' Re-throw ThreadAbortException automatically
      Throw

    Catch ex As Exception
      ' Wrap other exceptions in a useful message
      Throw New ApplicationException( _
              "clsDbNORLELIA_AccountHistory.GetDataSet: Error retrieving data from " & _
              "table ""NORLELIA_AccountHistory"": " & ex.Message, ex)
    End Try
  End Function  ' GetDataSet

  ' Retrieves data from the NORLELIA_AccountHistory table in strOrderBy sort order 
  ' into a strongly-typed dataset
  Friend Shared Function GetDataSetSort( _
          ByVal strOrderBy As String, _
          ByVal scConnection As SqlClient.SqlConnection, _
          ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
          As clsDsNORLELIA_AccountHistory
    ' Same handler order as in GetDataSet: the first matching Catch wins, and exceptions thrown by
    ' the checks below are wrapped by the general handler.
    Try
      Dim lstConditions As New List(Of String)
      Dim strSql As String  ' SELECT statement

      ' Build SELECT statement
      strSql = _
      "SELECT " & _
      "[ID], " & _
      "[CashierID], " & _
      "[CustomerID], " & _
      "[TransactionNumber], " & _
      "[TransactionType], " & _
      "[Time], " & _
      "[AccountNumber], " & _
      "[ExpiryDate], " & _
      "[Amount], " & _
      "[Gratuity], " & _
      "[CashBack], " & _
      "[Street], " & _
      "[Zip], " & _
      "[ResultCode], " & _
      "[AVSResultCode], " & _
      "[CVVResultCode], " & _
      "[CustomText1], " & _
      "[CustomText2], " & _
      "[CustomText3], " & _
      "[CustomText4], " & _
      "[CustomText5], " & _
      "[CustomNumber1], " & _
      "[CustomNumber2], " & _
      "[CustomNumber3], " & _
      "[CustomNumber4], " & _
      "[CustomNumber5], " & _
      "[CustomStatus], " & _
      "[Signature], " & _
      "[LastUpdated], " & _
      "[DBTimeStamp] " & _
      "FROM [NORLELIA_AccountHistory]"

      ' Add conditions for WHERE clause
      For Each ParamItem As SqlClient.SqlParameter In aspParams
        ' The parameter names are checked before the sort order, so a bad name is reported first
        ' even when the sort order is also invalid.
        If Not ParamItem.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  ParamItem.ParameterName)
        End If

        ' ParameterName includes the leading '@'
        lstConditions.Add("[" & ParamItem.ParameterName.Trim("@"c) & "] = " & _
                            ParamItem.ParameterName)
      Next

      ' Add a WHERE clause to the SQL statement if we have any conditions for it
      If lstConditions.Count > 0 Then
        ' The WHERE clause has to be appended before ORDER BY, because SQL requires that order.
        strSql &= " WHERE " & Join(lstConditions.ToArray, " AND ")
      End If

      ' Allow only column names with an optional sort direction in the ORDER BY clause
      If Not System.Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), _
              "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", _
              System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
        ' A null sort order becomes "" and fails the pattern, so the sorted overloads always need
        ' at least one column. The pattern accepts a comma list of plain or bracketed word names,
        ' each with an optional ASC or DESC in any case, such as "[Time] DESC, ID". Anything else,
        ' such as an expression or a function call, is refused before it reaches the SQL text.
        ' This exception is also wrapped by the general handler below.
        Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      End If

      ' Add an ORDER BY clause to the SQL statement
      strSql &= " ORDER BY " & strOrderBy

      ' Create objects for data access
      Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection)

        ' Add a reasonable timeout value
        cmdToExecute.CommandTimeout = 15

        ' Add parameters to SqlCommand
        cmdToExecute.Parameters.AddRange(aspParams)

        Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)

          ' Fill the DataSet
          Dim dsData As New clsDsNORLELIA_AccountHistory
          ' Same connection handling as in GetDataSet: a closed connection is opened for the Fill
          ' and closed again.
          daToExecute.Fill(dsData, "NORLELIA_AccountHistory")

          Return dsData
        End Using
      End Using
    Catch exThreadAbort As Threading.ThreadAbortException
      ' Re-throw ThreadAbortException automatically
      Throw

    Catch ex As Exception
      ' Wrap other exceptions in a useful message
      Throw New ApplicationException( _
              "clsDbNORLELIA_AccountHistory.GetDataSet: Error retrieving data from " & _
              "table ""NORLELIA_AccountHistory"": " & ex.Message, ex)
    End Try
  End Function  ' GetDataSetSort

  ' Retrieves data from the NORLELIA_AccountHistory table using LIKE for string fields
  Friend Shared Function GetDataSetLike( _
          ByVal scConnection As SqlClient.SqlConnection, _
          ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
          As clsDsNORLELIA_AccountHistory
    ' Same handler order as in GetDataSet; a bad parameter name is wrapped by the general handler.
    Try
      Dim lstConditions As New List(Of String)
      Dim strSql As String  ' SELECT statement

      ' Build SELECT statement
      strSql = _
      "SELECT " & _
      "[ID], " & _
      "[CashierID], " & _
      "[CustomerID], " & _
      "[TransactionNumber], " & _
      "[TransactionType], " & _
      "[Time], " & _
      "[AccountNumber], " & _
      "[ExpiryDate], " & _
      "[Amount], " & _
      "[Gratuity], " & _
      "[CashBack], " & _
      "[Street], " & _
      "[Zip], " & _
      "[ResultCode], " & _
      "[AVSResultCode], " & _
      "[CVVResultCode], " & _
      "[CustomText1], " & _
      "[CustomText2], " & _
      "[CustomText3], " & _
      "[CustomText4], " & _
      "[CustomText5], " & _
      "[CustomNumber1], " & _
      "[CustomNumber2], " & _
      "[CustomNumber3], " & _
      "[CustomNumber4], " & _
      "[CustomNumber5], " & _
      "[CustomStatus], " & _
      "[Signature], " & _
      "[LastUpdated], " & _
      "[DBTimeStamp] " & _
      "FROM [NORLELIA_AccountHistory]"

      ' Add conditions for WHERE clause
      For Each ParamItem As SqlClient.SqlParameter In aspParams
        ' Only a Value of type String gets LIKE; numbers, dates, DBNull and Nothing are compared
        ' with "=". The caller puts any % or _ wildcards in the value itself, and a string with
        ' none matches much like an exact comparison.
        If Not ParamItem.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  ParamItem.ParameterName)
        End If

        ' ParameterName includes the leading '@'
        If TypeOf ParamItem.Value Is String Then
          ' Use LIKE comparison for string fields
          lstConditions.Add("[" & ParamItem.ParameterName.Trim("@"c) & _
                              "] LIKE " & ParamItem.ParameterName)
        Else
          ' Use = comparison for non-string fields
          lstConditions.Add("[" & ParamItem.ParameterName.Trim("@"c) & _
                              "] = " & ParamItem.ParameterName)
        End If
      Next

      ' Add a WHERE clause to the SQL statement if we have any conditions for it
      If lstConditions.Count > 0 Then
        strSql &= " WHERE " & Join(lstConditions.ToArray, " AND ")
      End If

      ' Create objects for data access
      Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection)

        ' Add a reasonable timeout value
        cmdToExecute.CommandTimeout = 15

        ' Add parameters to SqlCommand
        cmdToExecute.Parameters.AddRange(aspParams)

        Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)

          ' Fill the DataSet
          Dim dsData As New clsDsNORLELIA_AccountHistory
          daToExecute.Fill(dsData, "NORLELIA_AccountHistory")

          Return dsData
        End Using
      End Using
    Catch exThreadAbort As Threading.ThreadAbortException
      ' Re-throw ThreadAbortException automatically
      Throw

    Catch ex As Exception
      ' Wrap other exceptions in a useful message
      Throw New ApplicationException( _
              "clsDbNORLELIA_AccountHistory.GetDataSet: Error retrieving data from " & _
              "table ""NORLELIA_AccountHistory"": " & ex.Message, ex)
    End Try
  End Function  ' GetDataSetLike

  ' Retrieves data from the NORLELIA_AccountHistory table using LIKE for string fields
  ' in strOrderBy sort order
  Friend Shared Function GetDataSetLikeSort( _
          ByVal strOrderBy As String, _
          ByVal scConnection As SqlClient.SqlConnection, _
          ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
          As clsDsNORLELIA_AccountHistory
    ' Same handler order as in GetDataSet; both the parameter name check and the sort order check
    ' are wrapped.
    Try
      Dim lstConditions As New List(Of String)
      Dim strSql As String  ' SELECT statement

      ' Build SELECT statement
      strSql = _
      "SELECT " & _
      "[ID], " & _
      "[CashierID], " & _
      "[CustomerID], " & _
      "[TransactionNumber], " & _
      "[TransactionType], " & _
      "[Time], " & _
      "[AccountNumber], " & _
      "[ExpiryDate], " & _
      "[Amount], " & _
      "[Gratuity], " & _
      "[CashBack], " & _
      "[Street], " & _
      "[Zip], " & _
      "[ResultCode], " & _
      "[AVSResultCode], " & _
      "[CVVResultCode], " & _
      "[CustomText1], " & _
      "[CustomText2], " & _
      "[CustomText3], " & _
      "[CustomText4], " & _
      "[CustomText5], " & _
      "[CustomNumber1], " & _
      "[CustomNumber2], " & _
      "[CustomNumber3], " & _
      "[CustomNumber4], " & _
      "[CustomNumber5], " & _
      "[CustomStatus], " & _
      "[Signature], " & _
      "[LastUpdated], " & _
      "[DBTimeStamp] " & _
      "FROM [NORLELIA_AccountHistory]"

      ' Add conditions for WHERE clause
      For Each ParamItem As SqlClient.SqlParameter In aspParams
        ' Same naming rule as in GetDataSetLike, and it is checked before the sort order.
        If Not ParamItem.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  ParamItem.ParameterName)
        End If

        ' ParameterName includes the leading '@'
        If TypeOf ParamItem.Value Is String Then
          ' Use LIKE comparison for string fields
          lstConditions.Add("[" & ParamItem.ParameterName.Trim("@"c) & _
                              "] LIKE " & ParamItem.ParameterName)
        Else
          ' Use = comparison for non-string fields
          lstConditions.Add("[" & ParamItem.ParameterName.Trim("@"c) & _
                              "] = " & ParamItem.ParameterName)
        End If
      Next

      ' Add a WHERE clause to the SQL statement if we have any conditions for it
      If lstConditions.Count > 0 Then
        ' The WHERE clause goes in before ORDER BY, as SQL requires.
        strSql &= " WHERE " & Join(lstConditions.ToArray, " AND ")
      End If

      ' Allow only column names with an optional sort direction in the ORDER BY clause
      If Not System.Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), _
              "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", _
              System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
        Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      End If

      ' Add an ORDER BY clause to the SQL statement
      strSql &= " ORDER BY " & strOrderBy

      ' Create objects for data access
      Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection)

        ' Add a reasonable timeout value
        cmdToExecute.CommandTimeout = 15

        ' Add parameters to SqlCommand
        cmdToExecute.Parameters.AddRange(aspParams)

        Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)

          ' Fill the DataSet
          Dim dsData As New clsDsNORLELIA_AccountHistory
          daToExecute.Fill(dsData, "NORLELIA_AccountHistory")

          Return dsData
        End Using
      End Using
    Catch exThreadAbort As Threading.ThreadAbortException
      ' Re-throw ThreadAbortException automatically
      Throw

    Catch ex As Exception
      ' Wrap other exceptions in a useful message
      Throw New ApplicationException( _
              "clsDbNORLELIA_AccountHistory.GetDataSet: Error retrieving data from " & _
              "table ""NORLELIA_AccountHistory"": " & ex.Message, ex)
    End Try
  End Function  ' GetDataSetLikeSort

  ' Retrieves a single-record dataset from the NORLELIA_AccountHistory table
  Friend Shared Function GetRecord( _
          ByVal scConnection As SqlClient.SqlConnection) _
          As clsDsNORLELIA_AccountHistory
    Try
      Dim strSql As String  ' SELECT statement

      ' Build SELECT statement to return the appropriate row
      strSql = _
        "SELECT " & _
        "[ID], " & _
        "[CashierID], " & _
        "[CustomerID], " & _
        "[TransactionNumber], " & _
        "[TransactionType], " & _
        "[Time], " & _
        "[AccountNumber], " & _
        "[ExpiryDate], " & _
        "[Amount], " & _
        "[Gratuity], " & _
        "[CashBack], " & _
        "[Street], " & _
        "[Zip], " & _
        "[ResultCode], " & _
        "[AVSResultCode], " & _
        "[CVVResultCode], " & _
        "[CustomText1], " & _
        "[CustomText2], " & _
        "[CustomText3], " & _
        "[CustomText4], " & _
        "[CustomText5], " & _
        "[CustomNumber1], " & _
        "[CustomNumber2], " & _
        "[CustomNumber3], " & _
        "[CustomNumber4], " & _
        "[CustomNumber5], " & _
        "[CustomStatus], " & _
        "[Signature], " & _
        "[LastUpdated], " & _
        "[DBTimeStamp] " & _
        "FROM [NORLELIA_AccountHistory]"

      ' No WHERE clause is built here, so every row of the table is loaded into the dataset.
      Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection)

        ' Add a reasonable timeout value
        cmdToExecute.CommandTimeout = 15

        Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)

          ' Fill the DataSet
          Dim dsData As New clsDsNORLELIA_AccountHistory
          ' Same connection handling as in GetDataSet: a closed connection is opened for the Fill
          ' and closed again.
          daToExecute.Fill(dsData, "NORLELIA_AccountHistory")

          Return dsData
        End Using
      End Using
    Catch exThreadAbort As Threading.ThreadAbortException
      ' Re-throw ThreadAbortException automatically
      Throw

    Catch ex As Exception
      ' Wrap other exceptions in a useful message
      Throw New ApplicationException( _
              "clsDbNORLELIA_AccountHistory.GetRecord: Error retrieving data from " & _
              "table ""NORLELIA_AccountHistory"": " & ex.Message, ex)
    End Try
  End Function  ' GetRecord

  ' Retrieves a single-record dataset from the NORLELIA_AccountHistory table
  Friend Shared Function GetRecord( _
          ByVal scConnection As SqlClient.SqlConnection, _
          ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
          As clsDsNORLELIA_AccountHistory
    Try
      Dim lstConditions As New List(Of String)
      Dim strSql As String  ' SELECT statement

      ' Build SELECT statement
      strSql = _
      "SELECT " & _
      "[ID], " & _
      "[CashierID], " & _
      "[CustomerID], " & _
      "[TransactionNumber], " & _
      "[TransactionType], " & _
      "[Time], " & _
      "[AccountNumber], " & _
      "[ExpiryDate], " & _
      "[Amount], " & _
      "[Gratuity], " & _
      "[CashBack], " & _
      "[Street], " & _
      "[Zip], " & _
      "[ResultCode], " & _
      "[AVSResultCode], " & _
      "[CVVResultCode], " & _
      "[CustomText1], " & _
      "[CustomText2], " & _
      "[CustomText3], " & _
      "[CustomText4], " & _
      "[CustomText5], " & _
      "[CustomNumber1], " & _
      "[CustomNumber2], " & _
      "[CustomNumber3], " & _
      "[CustomNumber4], " & _
      "[CustomNumber5], " & _
      "[CustomStatus], " & _
      "[Signature], " & _
      "[LastUpdated], " & _
      "[DBTimeStamp] " & _
      "FROM [NORLELIA_AccountHistory]"

      ' Add conditions for WHERE clause
      For Each ParamItem As SqlClient.SqlParameter In aspParams
        ' Same naming rule as in GetDataSet: the text after the '@' is the column name.
        If Not ParamItem.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  ParamItem.ParameterName)
        End If

        ' ParameterName includes the leading '@'
        lstConditions.Add("[" & ParamItem.ParameterName.Trim("@"c) & "] = " & _
                            ParamItem.ParameterName)
      Next

      ' Add a WHERE clause to the SQL statement if we have any conditions for it
      If lstConditions.Count > 0 Then
        strSql &= " WHERE " & Join(lstConditions.ToArray, " AND ")
      End If

      ' Create objects for data access
      Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection)

        ' Add a reasonable timeout value
        cmdToExecute.CommandTimeout = 15

        ' Add parameters to SqlCommand
        cmdToExecute.Parameters.AddRange(aspParams)

        Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)

          ' Fill the DataSet
          Dim dsData As New clsDsNORLELIA_AccountHistory
          daToExecute.Fill(dsData, "NORLELIA_AccountHistory")

          ' The conditions need not identify a unique row, so the dataset holds every matching
          ' row, which may be none or several.
          Return dsData
        End Using
      End Using
    Catch exThreadAbort As Threading.ThreadAbortException
      ' Re-throw ThreadAbortException automatically
      Throw

    Catch ex As Exception
      ' Wrap other exceptions in a useful message
      Throw New ApplicationException( _
              "clsDbNORLELIA_AccountHistory.GetRecord: Error retrieving data from " & _
              "table ""NORLELIA_AccountHistory"": " & ex.Message, ex)
    End Try
  End Function  ' GetRecord

  ' Retrieves a single-record dataset from the NORLELIA_AccountHistory table using 
  ' LIKE for string fields
  Friend Shared Function GetRecordLike( _
          ByVal scConnection As SqlClient.SqlConnection, _
          ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
          As clsDsNORLELIA_AccountHistory
    Try
      Dim lstConditions As New List(Of String)
      Dim strSql As String  ' SELECT statement

      ' Build SELECT statement
      strSql = _
      "SELECT " & _
      "[ID], " & _
      "[CashierID], " & _
      "[CustomerID], " & _
      "[TransactionNumber], " & _
      "[TransactionType], " & _
      "[Time], " & _
      "[AccountNumber], " & _
      "[ExpiryDate], " & _
      "[Amount], " & _
      "[Gratuity], " & _
      "[CashBack], " & _
      "[Street], " & _
      "[Zip], " & _
      "[ResultCode], " & _
      "[AVSResultCode], " & _
      "[CVVResultCode], " & _
      "[CustomText1], " & _
      "[CustomText2], " & _
      "[CustomText3], " & _
      "[CustomText4], " & _
      "[CustomText5], " & _
      "[CustomNumber1], " & _
      "[CustomNumber2], " & _
      "[CustomNumber3], " & _
      "[CustomNumber4], " & _
      "[CustomNumber5], " & _
      "[CustomStatus], " & _
      "[Signature], " & _
      "[LastUpdated], " & _
      "[DBTimeStamp] " & _
      "FROM [NORLELIA_AccountHistory]"

      ' Add conditions for WHERE clause
      For Each ParamItem As SqlClient.SqlParameter In aspParams
        ' String values get LIKE and all others get "=", as in GetDataSetLike.
        If Not ParamItem.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  ParamItem.ParameterName)
        End If

        ' ParameterName includes the leading '@'
        If TypeOf ParamItem.Value Is String Then
          ' Use LIKE comparison for string fields
          lstConditions.Add("[" & ParamItem.ParameterName.Trim("@"c) & _
                              "] LIKE " & ParamItem.ParameterName)
        Else
          ' Use = comparison for non-string fields
          lstConditions.Add("[" & ParamItem.ParameterName.Trim("@"c) & _
                              "] = " & ParamItem.ParameterName)
        End If
      Next

      ' Add a WHERE clause to the SQL statement if we have any conditions for it
      If lstConditions.Count > 0 Then
        strSql &= " WHERE " & Join(lstConditions.ToArray, " AND ")
      End If

      ' Create objects for data access
      Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection)

        ' Add a reasonable timeout value
        cmdToExecute.CommandTimeout = 15

        ' Add parameters to SqlCommand
        cmdToExecute.Parameters.AddRange(aspParams)

        Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)

          ' Fill the DataSet
          Dim dsData As New clsDsNORLELIA_AccountHistory
          daToExecute.Fill(dsData, "NORLELIA_AccountHistory")

          ' A LIKE pattern can match many rows, and all of them are returned in the dataset.
          Return dsData
        End Using
      End Using
    Catch exThreadAbort As Threading.ThreadAbortException
      ' Re-throw ThreadAbortException automatically
      Throw

    Catch ex As Exception
      ' Wrap other exceptions in a useful message
      Throw New ApplicationException( _
              "clsDbNORLELIA_AccountHistory.GetRecord: Error retrieving data from " & _
              "table ""NORLELIA_AccountHistory"": " & ex.Message, ex)
    End Try
  End Function  ' GetRecordLike

  ' Retrieves a single DataRow from the NORLELIA_AccountHistory table
  Friend Shared Function GetDataRow( _
          ByVal scConnection As SqlClient.SqlConnection, _
          ByVal stTransaction As SqlClient.SqlTransaction) _
          As clsDbNORLELIA_AccountHistory.clsDrNORLELIA_AccountHistory

    ' Stays Nothing when no row is found, and that is what the caller receives in that case.
    Dim drData As clsDbNORLELIA_AccountHistory.clsDrNORLELIA_AccountHistory = Nothing

    Try
      Dim strSql As String  ' SELECT statement

      ' Build SELECT statement to return the appropriate row
      strSql = _
        "SELECT " & _
        "[ID], " & _
        "[CashierID], " & _
        "[CustomerID], " & _
        "[TransactionNumber], " & _
        "[TransactionType], " & _
        "[Time], " & _
        "[AccountNumber], " & _
        "[ExpiryDate], " & _
        "[Amount], " & _
        "[Gratuity], " & _
        "[CashBack], " & _
        "[Street], " & _
        "[Zip], " & _
        "[ResultCode], " & _
        "[AVSResultCode], " & _
        "[CVVResultCode], " & _
        "[CustomText1], " & _
        "[CustomText2], " & _
        "[CustomText3], " & _
        "[CustomText4], " & _
        "[CustomText5], " & _
        "[CustomNumber1], " & _
        "[CustomNumber2], " & _
        "[CustomNumber3], " & _
        "[CustomNumber4], " & _
        "[CustomNumber5], " & _
        "[CustomStatus], " & _
        "[Signature], " & _
        "[LastUpdated], " & _
        "[DBTimeStamp] " & _
        "FROM [NORLELIA_AccountHistory]"

      ' Passing the transaction enlists the command in it. A command on a connection with a
      ' pending local transaction fails unless its Transaction is set. Nothing is accepted when no
      ' transaction is open.
      Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

        ' Add a reasonable timeout value
        cmdToExecute.CommandTimeout = 15

        Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)

          ' Fill the DataTable
          Using dtData As New clsDbNORLELIA_AccountHistory.clsDtNORLELIA_AccountHistory
            ' The rows go into a standalone typed DataTable with no dataset, and the row returned
            ' below still belongs to this table.
            daToExecute.Fill(dtData)

            ' Check that a row was found
            If dtData.Rows.Count > 0 Then
              ' Only the first row is kept. The statement has neither WHERE nor ORDER BY, so the
              ' server decides which row comes first.
              drData = CType(dtData.Rows(0), clsDbNORLELIA_AccountHistory.clsDrNORLELIA_AccountHistory)
            End If
          End Using  ' dtData
        End Using  ' daToExecute
      End Using  ' cmdtoExecute
    Catch exThreadAbort As Threading.ThreadAbortException
      ' Re-throw ThreadAbortException automatically
      Throw

    Catch ex As Exception
      ' Wrap other exceptions in a useful message
      Throw New ApplicationException( _
              "clsDbNORLELIA_AccountHistory.GetDataRow: Error retrieving data from " & _
              "table ""NORLELIA_AccountHistory"": " & ex.Message, ex)
    End Try

    ' The value is returned only after the Using blocks have exited, and it is Nothing when the
    ' table was empty.
    Return drData
  End Function  ' GetDataRow

  ' Retrieves a single DataRow from the NORLELIA_AccountHistory table
  Friend Shared Function GetDataRow( _
          ByVal scConnection As SqlClient.SqlConnection, _
          ByVal stTransaction As SqlClient.SqlTransaction, _
          ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
          As clsDbNORLELIA_AccountHistory.clsDrNORLELIA_AccountHistory

    Dim drData As clsDbNORLELIA_AccountHistory.clsDrNORLELIA_AccountHistory = Nothing

    Try
      Dim lstConditions As New List(Of String)
      Dim strSql As String  ' SELECT statement

      ' Build SELECT statement
      strSql = _
      "SELECT " & _
      "[ID], " & _
      "[CashierID], " & _
      "[CustomerID], " & _
      "[TransactionNumber], " & _
      "[TransactionType], " & _
      "[Time], " & _
      "[AccountNumber], " & _
      "[ExpiryDate], " & _
      "[Amount], " & _
      "[Gratuity], " & _
      "[CashBack], " & _
      "[Street], " & _
      "[Zip], " & _
      "[ResultCode], " & _
      "[AVSResultCode], " & _
      "[CVVResultCode], " & _
      "[CustomText1], " & _
      "[CustomText2], " & _
      "[CustomText3], " & _
      "[CustomText4], " & _
      "[CustomText5], " & _
      "[CustomNumber1], " & _
      "[CustomNumber2], " & _
      "[CustomNumber3], " & _
      "[CustomNumber4], " & _
      "[CustomNumber5], " & _
      "[CustomStatus], " & _
      "[Signature], " & _
      "[LastUpdated], " & _
      "[DBTimeStamp] " & _
      "FROM [NORLELIA_AccountHistory]"

      ' Add conditions for WHERE clause
      For Each ParamItem As SqlClient.SqlParameter In aspParams
        ' Same naming rule as in GetDataSet: the text after the '@' is the column name.
        If Not ParamItem.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  ParamItem.ParameterName)
        End If

        ' ParameterName includes the leading '@'
        lstConditions.Add("[" & ParamItem.ParameterName.Trim("@"c) & _
                          "] = " & ParamItem.ParameterName)
      Next

      ' Add a WHERE clause to the SQL statement if we have any conditions for it
      If lstConditions.Count > 0 Then
        ' With no parameters this overload reads the whole table and still keeps only its first
        ' row.
        strSql &= " WHERE " & Join(lstConditions.ToArray, " AND ")
      End If

      ' Create objects for data access
      Using cmdToExecute As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

        ' Add a reasonable timeout value
        cmdToExecute.CommandTimeout = 15

        ' Add parameters to SqlCommand
        cmdToExecute.Parameters.AddRange(aspParams)

        Using daToExecute As New SqlClient.SqlDataAdapter(cmdToExecute)

          ' Fill the DataTable
          Using dtData As New clsDbNORLELIA_AccountHistory.clsDtNORLELIA_AccountHistory
            ' Same as above: the row returned comes from this standalone typed DataTable.
            daToExecute.Fill(dtData)

            ' Check if any matching row was found
            If dtData.Rows.Count > 0 Then
              ' When several rows match, only the first is kept. With no ORDER BY, which row comes
              ' first is not fixed by the query.
              drData = CType(dtData.Rows(0), clsDbNORLELIA_AccountHistory.clsDrNORLELIA_AccountHistory)
            End If
          End Using  ' dtData
        End Using  ' daToExecute
      End Using  ' cmdtoExecute
    Catch exThreadAbort As Threading.ThreadAbortException
      ' Re-throw ThreadAbortException automatically
      Throw

    Catch ex As Exception
      ' Wrap other exceptions in a useful message
      Throw New ApplicationException( _
              "clsDbNORLELIA_AccountHistory.GetDataRow: Error retrieving data from " & _
              "table ""NORLELIA_AccountHistory"": " & ex.Message, ex)
    End Try

    ' The value is returned only after the Using blocks have exited, and it is Nothing when no row
    ' matched.
    Return drData
  End Function  ' GetDataRow

#End Region

End Class
