Option Strict On
Option Explicit On
Option Infer Off

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbVoucher
  '''<summary>Fills a DataSet with all records from the table [Voucher]</summary>
  Friend Shared Function GetDataSet() As clsDsVoucher
    Try
      Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"

      ' Each call opens its own connection from the RMS connection string setting. The Using block
      ' closes it even when Fill throws.
      Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
          ' Fifteen seconds, half of the SqlCommand default of 30. A slower query fails with a
          ' timeout, which is then wrapped like any other error.
          scCommand.CommandTimeout = 15
          Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
            GetDataSet = New clsDsVoucher
            ' Rows are filled into the table named "Voucher" in the new dataset, and each call
            ' returns a fresh dataset.
            sdaAdapter.Fill(GetDataSet, "Voucher")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      ' An abort is rethrown as it is, so it is never wrapped in the ApplicationException below.
      ' The runtime would re-raise it at the end of the catch block anyway.
      Throw
    Catch ex As Exception
      ' Any other failure, such as a connection error, an unknown column or a timeout, reaches the
      ' caller as an ApplicationException. The message is prefixed with the method name and the
      ' original exception is kept as InnerException.
      Throw New ApplicationException("clsDbVoucher.GetDataSet: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try
  End Function

  '''<summary>Fills a DataSet with all records from the table [Voucher], sorted by a given string</summary>
  '''<param name="strOrderBy">The expression to sort by (cannot be blank)</param>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsVoucher
    Try
      ' The sort expression is validated before the SQL is built or a connection is opened, so a
      ' bad expression fails without touching the database.
      CheckOrderBy(strOrderBy)
      Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher] ORDER BY " & strOrderBy

      Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15
          Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
            GetDataSetSort = New clsDsVoucher
            sdaAdapter.Fill(GetDataSetSort, "Voucher")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataSet: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try
  End Function

  '''<summary>Fills a DataSet with records from the table [Voucher] that match the given parameters</summary>
  '''<param name="aspParams">The parameters to apply to the SQL SELECT statement.</param>
  '''<remarks>NOTE: Each parameter's name must match a field name in the table.</remarks>
  Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsVoucher
    Try
      Dim lstWhere As New List(Of String)

      'Build the SQL SELECT statement and WHERE clause from the given parameters
      Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"
      For Each spParam As SqlClient.SqlParameter In aspParams
        ' Without the @, "Number" would produce "[Number] = Number", a column compared with itself
        ' that matches every non-null row. The check runs before any connection is opened.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' The column name is the parameter name with @ stripped from both ends, so "@Balance"
        ' yields "[Balance] = @Balance". The name goes into the SQL text inside brackets, so it
        ' must exactly match a column of [Voucher] or the server rejects the query.
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      ' With no parameters the WHERE clause is left out and every row of [Voucher] is returned.
      ' Several parameters are joined with AND, so a row must match all of them.
      If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      'Use a Connection object to access the database
      Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()

        'Use a Command object to hold the SELECT command text, and the parameters
        Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15
          ' A SqlParameter can belong to only one parameter collection. Parameter objects passed
          ' to one call are still held by this command afterwards, so passing them to another call
          ' makes AddRange throw.
          scCommand.Parameters.AddRange(aspParams)

          'Use an Adapter object to fill the DataSet with the records from the Voucher table
          Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
            GetDataSet = New clsDsVoucher
            sdaAdapter.Fill(GetDataSet, "Voucher")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataSet: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try
  End Function

  '''<summary>Fills a DataSet with records from the table [Voucher] that match the given parameters, sorted by a given string</summary>
  '''<param name="strOrderBy">The expression to sort by (cannot be blank)</param>
  '''<param name="aspParams">The parameters to apply to the SQL SELECT statement.</param>
  '''<remarks>NOTE: Each parameter's name must match a field name in the table.</remarks>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsVoucher
    Try
      Dim lstWhere As New List(Of String)

      'Build the SQL SELECT statement and WHERE clause from the given parameters
      Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"
      For Each spParam As SqlClient.SqlParameter In aspParams
        ' Same rule as GetDataSet: a name without @ would compare the column with itself.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      ' ORDER BY has to follow the WHERE clause, so it is appended only after the filters are
      ' joined. The sort expression is still checked before any connection is opened.
      CheckOrderBy(strOrderBy)
      strSql &= " ORDER BY " & strOrderBy

      'Use a Connection object to access the database
      Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()

        'Use a Command object to hold the SELECT command text, and the parameters
        Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15
          scCommand.Parameters.AddRange(aspParams)

          'Use an Adapter object to fill the DataSet with the records from the Voucher table
          Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
            GetDataSetSort = New clsDsVoucher
            sdaAdapter.Fill(GetDataSetSort, "Voucher")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataSet: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try
  End Function

  '''<summary>Fills a DataSet with records from the table [Voucher] that match the given parameters; use LIKE operator if parameter has type String</summary>
  '''<param name="aspParams">The parameters to apply to the SQL SELECT statement.</param>
  '''<remarks>NOTE: Each parameter's name must match a field name in the table.</remarks>
  Friend Shared Overloads Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsVoucher
    Try
      Dim lstWhere As New List(Of String)

      'Build the SQL SELECT statement and WHERE clause from the given parameters
      Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' A String value is compared with LIKE, so % and _ inside it act as wildcards: @Number set
        ' to "12%" returns every voucher whose number starts with 12. Every other value type,
        ' including Nothing, is compared with =. A DBNull value therefore gives "= @x", which
        ' matches no rows under the default ANSI_NULLS setting.
        If TypeOf (spParam.Value) Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      'Use a Connection object to access the database
      Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()

        'Use a Command object to hold the SELECT command text, and the parameters
        Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15
          scCommand.Parameters.AddRange(aspParams)

          'Use an Adapter object to fill the DataSet with the records from the Voucher table
          Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
            GetDataSetLike = New clsDsVoucher
            sdaAdapter.Fill(GetDataSetLike, "Voucher")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataSet: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try
  End Function

  '''<summary>Fills a DataSet with records from the table [Voucher] that match the given parameters, sorted by a given string; use LIKE operator if parameter has type String</summary>
  '''<param name="strOrderBy">The expression to sort by (cannot be blank)</param>
  '''<param name="aspParams">The parameters to apply to the SQL SELECT statement.</param>
  '''<remarks>NOTE: Each parameter's name must match a field name in the table.</remarks>
  Friend Shared Overloads Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsVoucher
    Try
      Dim lstWhere As New List(Of String)

      'Build the SQL SELECT statement and WHERE clause from the given parameters
      Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"
      For Each spParam As SqlClient.SqlParameter In aspParams
        ' Same rule as GetDataSetLike: a name without @ would compare the column with itself.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' String values use LIKE with their wildcards, and everything else uses =, as in
        ' GetDataSetLike.
        If TypeOf (spParam.Value) Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      ' Same ordering as the filtered sort: WHERE first, then the checked ORDER BY.
      CheckOrderBy(strOrderBy)
      strSql &= " ORDER BY " & strOrderBy

      'Use a Connection object to access the database
      Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()

        'Use a Command object to hold the SELECT command text, and the parameters
        Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15
          scCommand.Parameters.AddRange(aspParams)

          'Use an Adapter object to fill the DataSet with the records from the Voucher table
          Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
            GetDataSetLikeSort = New clsDsVoucher
            sdaAdapter.Fill(GetDataSetLikeSort, "Voucher")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataSet: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try
  End Function

  '''<summary>Fills a DataSet with a single record from the table [Voucher] that matches the given ID</summary>
  '''<param name="intID">The ID of the record to get. The value must be an Int32.</param>
  Friend Shared Function GetDataSet(ByVal intID As Int32) As clsDsVoucher
    Try
      Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher] WHERE [ID] = @ID"

      Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15
          ' AddWithValue infers an int parameter from the Int32 argument, which matches the @ID
          ' placeholder in the statement.
          scCommand.Parameters.AddWithValue("@ID", intID)
          Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
            GetDataSet = New clsDsVoucher
            sdaAdapter.Fill(GetDataSet, "Voucher")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataSet: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try
  End Function

  '''<summary>Fills a DataSet with a single record from the table [Voucher] that matches the given ID, sorted by a given string</summary>
  '''<param name="strOrderBy">The expression to sort by (cannot be blank)</param>
  '''<param name="intID">The ID of the record to get. The value must be an Int32.</param>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Int32) As clsDsVoucher
    Try
      ' The ORDER BY only changes the result when more than one row carries the same ID.
      CheckOrderBy(strOrderBy)
      Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher] WHERE [ID] = @ID ORDER BY " & strOrderBy

      Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15
          scCommand.Parameters.AddWithValue("@ID", intID)
          Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
            GetDataSetSort = New clsDsVoucher
            sdaAdapter.Fill(GetDataSetSort, "Voucher")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataSet: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try
  End Function

  '''<summary>Fills a DataSet with a single record from the table [Voucher] that matches the given ID</summary>
  '''<param name="intID">The ID of the record to get. The value must be an Int32.</param>
  Friend Shared Overloads Function GetRecord(ByVal intID As Int32) As clsDsVoucher
    Try
      Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher] WHERE [ID] = @ID"

      Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15
          scCommand.Parameters.AddWithValue("@ID", intID)
          Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
            GetRecord = New clsDsVoucher
            sdaAdapter.Fill(GetRecord, "Voucher")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVoucher.GetRecord: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try
  End Function

  '''<summary>Fills a DataSet with the records from the table [Voucher] that match the given parameters</summary>
  '''<param name="aspParams">The parameters to apply to the SQL SELECT statement.</param>
  Friend Shared Overloads Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsVoucher
    Try
      Dim lstWhere As New List(Of String)

      'Build the SQL SELECT statement and WHERE clause from the given parameters
      Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"
      For Each spParam As SqlClient.SqlParameter In aspParams
        ' A name without @ would compare the column with itself and match every non-null row.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      'Use a Connection object to access the database
      Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()

        'Use a Command object to hold the SELECT command text, and the parameters
        Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15
          ' These parameter objects stay attached to this command, so they cannot be passed to
          ' another call.
          scCommand.Parameters.AddRange(aspParams)

          'Use an Adapter object to fill the DataSet with the records from the Voucher table
          Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
            GetRecord = New clsDsVoucher
            sdaAdapter.Fill(GetRecord, "Voucher")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVoucher.GetRecord: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try
  End Function

  '''<summary>Fills a DataSet with the records from the table [Voucher] that match the given parameters; use LIKE operator if parameter has type String</summary>
  '''<param name="aspParams">The parameters to apply to the SQL SELECT statement.</param>
  Friend Shared Overloads Function GetRecordLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsVoucher
    Try
      Dim lstWhere As New List(Of String)

      'Build the SQL SELECT statement and WHERE clause from the given parameters
      Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"
      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' String values use LIKE, so % and _ act as wildcards; every other value type uses =.
        If TypeOf (spParam.Value) Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      'Use a Connection object to access the database
      Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()

        'Use a Command object to hold the SELECT command text, and the parameters
        Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15
          scCommand.Parameters.AddRange(aspParams)

          'Use an Adapter object to fill the DataSet with the records from the Voucher table
          Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
            GetRecordLike = New clsDsVoucher
            sdaAdapter.Fill(GetRecordLike, "Voucher")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVoucher.GetRecord: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try
  End Function

  '''<summary>Returns a clsDrVoucher class containing only the first row from the result of the SQL SELECT statement</summary>
  '''<param name="scConnection">An open SqlClient.SqlConnection object</param>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDrVoucher
    Dim drRow As clsDrVoucher = Nothing
    Try
      Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"

      ' The caller owns the connection, and it is not closed or disposed here. If it arrives
      ' closed, Fill opens it and closes it again afterwards; an open connection is left open.
      Using scCommand As New SqlCommand(strSql, scConnection)
        scCommand.CommandTimeout = 15
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          Using dtTable As New clsDtVoucher
            sdaAdapter.Fill(dtTable)
            ' Only the first row is kept, and the query has no WHERE or ORDER BY, so which row
            ' comes first is up to the server. An empty table returns Nothing rather than
            ' throwing.
            If dtTable.Rows.Count > 0 Then drRow = CType(dtTable.Rows(0), clsDrVoucher)
          End Using
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataRow: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try
    Return drRow
  End Function

  '''<summary>Allows only column names, optionally followed by ASC or DESC, separated by commas</summary>
  Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
    ' Accepts one or more comma-separated names made of letters, digits, underscores, dots and
    ' square brackets. Each name may be followed by ASC or DESC in any case, and surrounding
    ' spaces are ignored. "ID DESC, [Number] asc" passes, while "Balance * 2", a blank string and
    ' Nothing all fail. The expression is appended to the SQL text only after it passes this
    ' check.
    If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*[\w\.\[\]]+(\s+(ASC|DESC))?(\s*,\s*[\w\.\[\]]+(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
      Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
    End If
  End Sub

End Class
