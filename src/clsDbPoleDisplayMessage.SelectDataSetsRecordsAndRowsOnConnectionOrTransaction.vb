Imports System.Data.SqlClient
Imports System.Text.RegularExpressions


Partial Friend NotInheritable Class clsDbPoleDisplayMessage

  ' Public only within the assembly. Not visible outside.

  Friend Shared Function GetDataSetSort(strOrderBy As String, _
   scConnection As SqlConnection, _
   ByVal ParamArray aspParams() As SqlParameter) As clsDsPoleDisplayMessage
    ' Retrieves data from the database.
    ' Newly created DataSet is returned.
    ' On Error throws ApplicationException containing the error message.

    Try
      ' Exact-match search with a caller-chosen sort. With no parameters there is no WHERE clause,
      ' and every row is returned in strOrderBy order.
      Dim lstWhereParts As New List(Of String)
      Dim strCmd As String
      Dim spParam As SqlParameter

      ' Build SELECT command.
      strCmd = "SELECT " & _
       "[ID], " & _
       "[Description], " & _
       "[MessageLine1], " & _
       "[EffectLine1], " & _
       "[UpdateRateLine1], " & _
       "[DateAndTimeLine1], " & _
       "[ScrollChangeSizeLine1], " & _
       "[MessageLine2], " & _
       "[EffectLine2], " & _
       "[UpdateRateLine2], " & _
       "[DateAndTimeLine2], " & _
       "[ScrollChangeSizeLine2], " & _
       "[DBTimeStamp], " & _
       "[StoreID] " & _
       "FROM [PoleDisplayMessage]"

      ' Append a WHERE clause if arguments were passed
      ' Build a list of search arguments in the WHERE clause
      For Each spParam In aspParams
        ' Check the parameter name
        If Not spParam.ParameterName.StartsWith("@") Then
          ' This is thrown inside the Try, so the general Catch below wraps it again and callers
          ' find it as the InnerException. An unset ParameterName reads as an empty string and
          ' ends up here too.
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
           "Parameter: " & spParam.ParameterName)
        Else
          ' The column name is the parameter name with the "@" trimmed, so each name must equal a
          ' column of PoleDisplayMessage. For example "@StoreID" adds "[StoreID] = @StoreID".
          ' Several parts are joined with AND, so a row must match every argument.
          lstWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
           " = " & spParam.ParameterName)
        End If
      Next

      ' Append the WHERE parts
      If lstWhereParts.Count > 0 Then _
       strCmd &= (" WHERE " & Join(lstWhereParts.ToArray, " AND "))

      ' Add the ORDER BY clause.
      If Not Regex.IsMatch(If(strOrderBy, ""), "^\s*((\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then _
       Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
      ' The pattern above allows only a comma list of plain, bracketed or dotted column names,
      ' each with an optional ASC or DESC, and tests Nothing as an empty string. "[StoreID]
      ' DESC, [ID]" passes. Other words, quotes, semicolons, dashes or parentheses are rejected
      ' before any SQL runs.
      If If(strOrderBy, "").Trim() <> "" Then strCmd &= " ORDER BY " & strOrderBy

      ' Retrieve all rows
      Using cmdTemp As New SqlCommand(strCmd, scConnection)
        ' Fifteen seconds, half the SqlCommand default of 30. A query that runs longer raises a
        ' SqlException, which is wrapped below.
        cmdTemp.CommandTimeout = 15
        ' AddRange puts the caller's SqlParameter objects into this command's collection. A
        ' SqlParameter can sit in only one collection, so each call needs fresh parameter objects.
        cmdTemp.Parameters.AddRange(aspParams)

        Using daTemp As New SqlDataAdapter(cmdTemp)
          GetDataSetSort = New clsDsPoleDisplayMessage
          ' Fill is given the table name so rows load into the data set's PoleDisplayMessage
          ' table. The name must match that table, or Fill adds a separate untyped one. Fill opens
          ' a closed connection and closes it afterwards, and leaves an open one open.
          daTemp.Fill(GetDataSetSort, "PoleDisplayMessage")
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      ' This clause sits ahead of the general one so a thread abort passes through unwrapped.
      ' Swapping the two Catch clauses would change that.
      Throw

    Catch exp As Exception
      ' Every other failure reaches the caller as a new ApplicationException with the original
      ' kept as InnerException. That includes timeouts, SQL errors and the ApplicationExceptions
      ' thrown above.
      Throw New ApplicationException( _
       "clsDbPoleDisplayMessage.GetDataSet: Error retrieving data from table " & _
       """PoleDisplayMessage"": " & _
       exp.Message, exp)
    End Try

  End Function

  ''' <summary>
  ''' Like the exact-match search, except that string arguments use LIKE. With no parameters there
  ''' is no WHERE clause and the whole table comes back, in whatever order the server returns it.
  ''' </summary>
  Friend Shared Function GetDataSetLike(scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDsPoleDisplayMessage
    ' Retrieves data from the database.
    ' Newly created DataSet is returned.
    ' On Error throws ApplicationException containing the error message.

    Try
      Dim lstWhereParts As New List(Of String)
      Dim strCmd As String
      Dim spParam As SqlParameter

      ' Build SELECT command.
      strCmd = "SELECT " & _
       "[ID], " & _
       "[Description], " & _
       "[MessageLine1], " & _
       "[EffectLine1], " & _
       "[UpdateRateLine1], " & _
       "[DateAndTimeLine1], " & _
       "[ScrollChangeSizeLine1], " & _
       "[MessageLine2], " & _
       "[EffectLine2], " & _
       "[UpdateRateLine2], " & _
       "[DateAndTimeLine2], " & _
       "[ScrollChangeSizeLine2], " & _
       "[DBTimeStamp], " & _
       "[StoreID] " & _
       "FROM [PoleDisplayMessage]"

      ' Append a WHERE clause if arguments were passed
      ' Build a list of search arguments in the WHERE clause
      For Each spParam In aspParams
        ' Check the parameter name
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
           "Parameter: " & spParam.ParameterName)
        Else
          ' All should be "LIKE" except for non-string values
          If TypeOf (spParam.Value) Is String Then
            ' String values are compared with LIKE, so the caller supplies any % or _ wildcards.
            ' "Sale%" matches values starting with "Sale", and a value without wildcards behaves
            ' much like an exact match. Values that are not a String, including Nothing and
            ' DBNull, take the = branch.
            lstWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
             " LIKE " & spParam.ParameterName)
          Else
            lstWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
             " = " & spParam.ParameterName)
          End If
        End If
      Next

      ' Append the WHERE parts
      If lstWhereParts.Count > 0 Then _
       strCmd &= (" WHERE " & Join(lstWhereParts.ToArray, " AND "))

      ' Retrieve all rows
      Using cmdTemp As New SqlCommand(strCmd, scConnection)
        cmdTemp.CommandTimeout = 15
        cmdTemp.Parameters.AddRange(aspParams)

        Using daTemp As New SqlDataAdapter(cmdTemp)
          GetDataSetLike = New clsDsPoleDisplayMessage
          daTemp.Fill(GetDataSetLike, "PoleDisplayMessage")
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw

    Catch exp As Exception
      Throw New ApplicationException( _
       "clsDbPoleDisplayMessage.GetDataSet: Error retrieving data from table " & _
       """PoleDisplayMessage"": " & _
       exp.Message, exp)
    End Try

  End Function

  ''' <summary>
  ''' Combines the LIKE search of GetDataSetLike with the ORDER BY check of GetDataSetSort.
  ''' </summary>
  Friend Shared Function GetDataSetLikeSort(strOrderBy As String, _
      scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDsPoleDisplayMessage
    ' Retrieves data from the database.
    ' Newly created DataSet is returned.
    ' On Error throws ApplicationException containing the error message.

    Try
      Dim lstWhereParts As New List(Of String)
      Dim strCmd As String
      Dim spParam As SqlParameter

      ' Build SELECT command.
      strCmd = "SELECT " & _
       "[ID], " & _
       "[Description], " & _
       "[MessageLine1], " & _
       "[EffectLine1], " & _
       "[UpdateRateLine1], " & _
       "[DateAndTimeLine1], " & _
       "[ScrollChangeSizeLine1], " & _
       "[MessageLine2], " & _
       "[EffectLine2], " & _
       "[UpdateRateLine2], " & _
       "[DateAndTimeLine2], " & _
       "[ScrollChangeSizeLine2], " & _
       "[DBTimeStamp], " & _
       "[StoreID] " & _
       "FROM [PoleDisplayMessage]"

      ' Append a WHERE clause if arguments were passed
      ' Build a list of search arguments in the WHERE clause
      For Each spParam In aspParams
        ' Check the parameter name
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
           "Parameter: " & spParam.ParameterName)
        Else
          ' All should be "LIKE" except for non-string values
          If TypeOf (spParam.Value) Is String Then
            lstWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
             " LIKE " & spParam.ParameterName)
          Else
            lstWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
             " = " & spParam.ParameterName)
          End If
        End If
      Next

      ' Append the WHERE parts
      If lstWhereParts.Count > 0 Then _
       strCmd &= (" WHERE " & Join(lstWhereParts.ToArray, " AND "))

      ' Add the ORDER BY clause.
      If Not Regex.IsMatch(If(strOrderBy, ""), "^\s*((\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then _
       Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
      ' Appended after the WHERE clause because SQL requires WHERE before ORDER BY, so these two
      ' steps cannot be swapped.
      If If(strOrderBy, "").Trim() <> "" Then strCmd &= " ORDER BY " & strOrderBy

      ' Retrieve all rows
      Using cmdTemp As New SqlCommand(strCmd, scConnection)
        cmdTemp.CommandTimeout = 15
        cmdTemp.Parameters.AddRange(aspParams)

        Using daTemp As New SqlDataAdapter(cmdTemp)
          GetDataSetLikeSort = New clsDsPoleDisplayMessage
          daTemp.Fill(GetDataSetLikeSort, "PoleDisplayMessage")
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw

    Catch exp As Exception
      Throw New ApplicationException( _
       "clsDbPoleDisplayMessage.GetDataSet: Error retrieving data from table " & _
       """PoleDisplayMessage"": " & _
       exp.Message, exp)
    End Try

  End Function

  ''' <summary>
  ''' An ID with no matching row gives a data set with an empty table rather than an error.
  ''' </summary>
  Friend Shared Function GetDataSet(scConnection As SqlConnection, _
   intID As Integer) As clsDsPoleDisplayMessage
    ' Retrieves data from the database for the specified ID.
    ' Newly created DataSet is returned with at most one record.
    ' On Error throws ApplicationException containing the error message.

    Try
      Dim strCmd As String

      ' Build SELECT command.
      strCmd = "SELECT " & _
       "[ID], " & _
       "[Description], " & _
       "[MessageLine1], " & _
       "[EffectLine1], " & _
       "[UpdateRateLine1], " & _
       "[DateAndTimeLine1], " & _
       "[ScrollChangeSizeLine1], " & _
       "[MessageLine2], " & _
       "[EffectLine2], " & _
       "[UpdateRateLine2], " & _
       "[DateAndTimeLine2], " & _
       "[ScrollChangeSizeLine2], " & _
       "[DBTimeStamp], " & _
       "[StoreID] " & _
       "FROM [PoleDisplayMessage] WHERE [ID] = @ID"

      ' Retrieve all rows for the requested primary key value
      Using cmdTemp As New SqlCommand(strCmd, scConnection)
        cmdTemp.CommandTimeout = 15
        ' AddWithValue infers SqlDbType.Int from the Integer argument, which fills the @ID
        ' placeholder in the command text.
        cmdTemp.Parameters.AddWithValue("@ID", intID)

        Using daTemp As New SqlDataAdapter(cmdTemp)
          GetDataSet = New clsDsPoleDisplayMessage
          daTemp.Fill(GetDataSet, "PoleDisplayMessage")
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw

    Catch exp As Exception
      Throw New ApplicationException( _
       "clsDbPoleDisplayMessage.GetDataSet: Error retrieving data from table " & _
       """PoleDisplayMessage"": " & _
       exp.Message, exp)
    End Try

  End Function

  Friend Shared Function GetDataSetSort(strOrderBy As String, _
     scConnection As SqlConnection, _
     intID As Integer) As clsDsPoleDisplayMessage
    ' Retrieves data from the database for the specified ID.
    ' Newly created DataSet is returned with at most one record.
    ' On Error throws ApplicationException containing the error message.

    Try
      Dim strCmd As String

      ' The sort text is checked before the command string is built, so a rejected value never
      ' reaches SQL. The filter is on a single ID, so the sort only matters if several rows share
      ' that ID.
      If Not Regex.IsMatch(If(strOrderBy, ""), "^\s*((\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then _
       Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)

      ' Build SELECT command.
      strCmd = "SELECT " & _
       "[ID], " & _
       "[Description], " & _
       "[MessageLine1], " & _
       "[EffectLine1], " & _
       "[UpdateRateLine1], " & _
       "[DateAndTimeLine1], " & _
       "[ScrollChangeSizeLine1], " & _
       "[MessageLine2], " & _
       "[EffectLine2], " & _
       "[UpdateRateLine2], " & _
       "[DateAndTimeLine2], " & _
       "[ScrollChangeSizeLine2], " & _
       "[DBTimeStamp], " & _
       "[StoreID] " & _
       "FROM [PoleDisplayMessage] WHERE [ID] = @ID"
      If If(strOrderBy, "").Trim() <> "" Then strCmd &= " ORDER BY " & strOrderBy

      ' Retrieve all rows for the requested primary key value
      Using cmdTemp As New SqlCommand(strCmd, scConnection)
        cmdTemp.CommandTimeout = 15
        cmdTemp.Parameters.AddWithValue("@ID", intID)

        Using daTemp As New SqlDataAdapter(cmdTemp)
          GetDataSetSort = New clsDsPoleDisplayMessage
          daTemp.Fill(GetDataSetSort, "PoleDisplayMessage")
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw

    Catch exp As Exception
      Throw New ApplicationException( _
       "clsDbPoleDisplayMessage.GetDataSet: Error retrieving data from table " & _
       """PoleDisplayMessage"": " & _
       exp.Message, exp)
    End Try

  End Function

  ''' <summary>
  ''' Returns the same data set as GetDataSet(scConnection, intID); only the method name in the
  ''' error message differs.
  ''' </summary>
  Friend Shared Function GetRecord(scConnection As SqlConnection, _
    intID As Integer) As clsDsPoleDisplayMessage
    ' Retrieves data from the database for the specified ID.
    ' Newly created DataSet is returned with at most one record.
    ' On Error throws ApplicationException containing the error message.

    Try
      Dim strCmd As String

      ' Build SELECT command.
      strCmd = "SELECT " & _
       "[ID], " & _
       "[Description], " & _
       "[MessageLine1], " & _
       "[EffectLine1], " & _
       "[UpdateRateLine1], " & _
       "[DateAndTimeLine1], " & _
       "[ScrollChangeSizeLine1], " & _
       "[MessageLine2], " & _
       "[EffectLine2], " & _
       "[UpdateRateLine2], " & _
       "[DateAndTimeLine2], " & _
       "[ScrollChangeSizeLine2], " & _
       "[DBTimeStamp], " & _
       "[StoreID] " & _
       "FROM [PoleDisplayMessage] WHERE [ID] = @ID"

      ' Retrieve all rows for the requested primary key value
      Using cmdTemp As New SqlCommand(strCmd, scConnection)
        cmdTemp.CommandTimeout = 15
        cmdTemp.Parameters.AddWithValue("@ID", intID)

        Using daTemp As New SqlDataAdapter(cmdTemp)
          GetRecord = New clsDsPoleDisplayMessage
          daTemp.Fill(GetRecord, "PoleDisplayMessage")
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw

    Catch exp As Exception
      Throw New ApplicationException( _
       "clsDbPoleDisplayMessage.GetRecord: Error retrieving data from table " & _
       """PoleDisplayMessage"": " & _
       exp.Message, exp)
    End Try

  End Function

  ' Public only within the assembly. Not visible outside.

  Friend Shared Function GetRecord(scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDsPoleDisplayMessage
    ' Retrieves data from the database for the specified search arguments.
    ' Newly created DataSet is returned.
    ' On Error throws ApplicationException containing the error message.

    Try
      ' With no parameters this returns every row. A caller wanting a single record must pass
      ' arguments that identify one.
      Dim lstWhereParts As New List(Of String)
      Dim strCmd As String
      Dim spParam As SqlParameter

      ' Build SELECT command.
      strCmd = "SELECT " & _
       "[ID], " & _
       "[Description], " & _
       "[MessageLine1], " & _
       "[EffectLine1], " & _
       "[UpdateRateLine1], " & _
       "[DateAndTimeLine1], " & _
       "[ScrollChangeSizeLine1], " & _
       "[MessageLine2], " & _
       "[EffectLine2], " & _
       "[UpdateRateLine2], " & _
       "[DateAndTimeLine2], " & _
       "[ScrollChangeSizeLine2], " & _
       "[DBTimeStamp], " & _
       "[StoreID] " & _
       "FROM [PoleDisplayMessage]"

      ' Append a WHERE clause if arguments were passed
      ' Build a list of search arguments in the WHERE clause
      For Each spParam In aspParams
        ' Check the parameter name
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
           "Parameter: " & spParam.ParameterName)
        Else
          lstWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
           " = " & spParam.ParameterName)
        End If
      Next

      ' Append the WHERE parts
      If lstWhereParts.Count > 0 Then _
       strCmd &= (" WHERE " & Join(lstWhereParts.ToArray, " AND "))

      ' Retrieve all rows
      Using cmdTemp As New SqlCommand(strCmd, scConnection)
        cmdTemp.CommandTimeout = 15
        cmdTemp.Parameters.AddRange(aspParams)

        Using daTemp As New SqlDataAdapter(cmdTemp)
          GetRecord = New clsDsPoleDisplayMessage
          daTemp.Fill(GetRecord, "PoleDisplayMessage")
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw

    Catch exp As Exception
      Throw New ApplicationException( _
       "clsDbPoleDisplayMessage.GetRecord: Error retrieving data from table " & _
       """PoleDisplayMessage"": " & _
       exp.Message, exp)
    End Try

  End Function

  Friend Shared Function GetRecordLike(scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDsPoleDisplayMessage
    ' Retrieves data from the database for the specified search arguments.
    ' Newly created DataSet is returned.
    ' On Error throws ApplicationException containing the error message.

    Try
      Dim lstWhereParts As New List(Of String)
      Dim strCmd As String
      Dim spParam As SqlParameter

      ' Build SELECT command.
      strCmd = "SELECT " & _
       "[ID], " & _
       "[Description], " & _
       "[MessageLine1], " & _
       "[EffectLine1], " & _
       "[UpdateRateLine1], " & _
       "[DateAndTimeLine1], " & _
       "[ScrollChangeSizeLine1], " & _
       "[MessageLine2], " & _
       "[EffectLine2], " & _
       "[UpdateRateLine2], " & _
       "[DateAndTimeLine2], " & _
       "[ScrollChangeSizeLine2], " & _
       "[DBTimeStamp], " & _
       "[StoreID] " & _
       "FROM [PoleDisplayMessage]"

      ' Append a WHERE clause if arguments were passed
      ' Build a list of search arguments in the WHERE clause
      For Each spParam In aspParams
        ' Check the parameter name
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
           "Parameter: " & spParam.ParameterName)
        Else
          ' All should be "LIKE" except for non-string values
          If TypeOf (spParam.Value) Is String Then
            lstWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
             " LIKE " & spParam.ParameterName)
          Else
            lstWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
             " = " & spParam.ParameterName)
          End If
        End If
      Next

      ' Append the WHERE parts
      If lstWhereParts.Count > 0 Then _
       strCmd &= (" WHERE " & Join(lstWhereParts.ToArray, " AND "))

      ' Retrieve all rows
      Using cmdTemp As New SqlCommand(strCmd, scConnection)
        cmdTemp.CommandTimeout = 15
        cmdTemp.Parameters.AddRange(aspParams)

        Using daTemp As New SqlDataAdapter(cmdTemp)
          GetRecordLike = New clsDsPoleDisplayMessage
          daTemp.Fill(GetRecordLike, "PoleDisplayMessage")
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw

    Catch exp As Exception
      Throw New ApplicationException( _
       "clsDbPoleDisplayMessage.GetRecord: Error retrieving data from table " & _
       """PoleDisplayMessage"": " & _
       exp.Message, exp)
    End Try

  End Function

  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction) As clsDrPoleDisplayMessage
    ' Retrieves data from the database and fills a data row.
    ' Newly created DataRow is returned if a row was fetched.
    ' Otherwise Nothing is returned.
    ' On Error throws ApplicationException containing the error message.

    GetDataRow = Nothing

    ' There is no WHERE or ORDER BY here. Which row comes back is up to the server, and an empty
    ' table gives Nothing.
    Try
      Dim strCmd As String

      ' Build SELECT command.
      strCmd = "SELECT " & _
       "[ID], " & _
       "[Description], " & _
       "[MessageLine1], " & _
       "[EffectLine1], " & _
       "[UpdateRateLine1], " & _
       "[DateAndTimeLine1], " & _
       "[ScrollChangeSizeLine1], " & _
       "[MessageLine2], " & _
       "[EffectLine2], " & _
       "[UpdateRateLine2], " & _
       "[DateAndTimeLine2], " & _
       "[ScrollChangeSizeLine2], " & _
       "[DBTimeStamp], " & _
       "[StoreID] " & _
       "FROM [PoleDisplayMessage]"

      ' Retrieve all rows
      Using cmdTemp As New SqlCommand(strCmd, scConnection, stTransaction)
        ' The command carries stTransaction because SqlClient will not run a command on a
        ' connection with a pending transaction unless that transaction is set. Nothing is
        ' accepted when there is none.
        cmdTemp.CommandTimeout = 15

        Using daTemp As New SqlDataAdapter(cmdTemp)
          Using dtTemp As New clsDtPoleDisplayMessage
            ' Only the first row is kept and any others are dropped. The DirectCast needs
            ' clsDtPoleDisplayMessage to create clsDrPoleDisplayMessage rows. The returned row
            ' still has dtTemp as its Table after End Using disposes it.
            daTemp.Fill(dtTemp)
            If dtTemp.Rows.Count > 0 Then _
             GetDataRow = DirectCast(dtTemp.Rows(0), clsDrPoleDisplayMessage)
          End Using
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw

    Catch exp As Exception
      Throw New ApplicationException( _
       "clsDbPoleDisplayMessage.GetDataRow: Error retrieving data from table " & _
       """PoleDisplayMessage"": " & _
       exp.Message, exp)
    End Try

  End Function

  ' Public only within the assembly. Not visible outside.

  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDrPoleDisplayMessage
    ' Retrieves data from the database based on passed-in search arguments.
    ' and fills a data row.
    ' Newly created DataRow is returned if a row was fetched.
    ' Otherwise Nothing is returned.
    ' On Error throws ApplicationException containing the error message.

    GetDataRow = Nothing

    ' This uses the same equality WHERE as GetRecord, but runs inside stTransaction and returns
    ' only the first row, or Nothing when no row matches.
    Try
      Dim lstWhereParts As New List(Of String)
      Dim strCmd As String
      Dim spParam As SqlParameter

      ' Build SELECT command.
      strCmd = "SELECT " & _
       "[ID], " & _
       "[Description], " & _
       "[MessageLine1], " & _
       "[EffectLine1], " & _
       "[UpdateRateLine1], " & _
       "[DateAndTimeLine1], " & _
       "[ScrollChangeSizeLine1], " & _
       "[MessageLine2], " & _
       "[EffectLine2], " & _
       "[UpdateRateLine2], " & _
       "[DateAndTimeLine2], " & _
       "[ScrollChangeSizeLine2], " & _
       "[DBTimeStamp], " & _
       "[StoreID] " & _
       "FROM [PoleDisplayMessage]"

      ' Append a WHERE clause if arguments were passed
      ' Build a list of search arguments in the WHERE clause
      For Each spParam In aspParams
        ' Check the parameter name
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
           "Parameter: " & spParam.ParameterName)
        Else
          lstWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
           " = " & spParam.ParameterName)
        End If
      Next

      ' Append the WHERE parts
      If lstWhereParts.Count > 0 Then _
       strCmd &= (" WHERE " & Join(lstWhereParts.ToArray, " AND "))

      ' Retrieve all rows
      Using cmdTemp As New SqlCommand(strCmd, scConnection, stTransaction)
        cmdTemp.CommandTimeout = 15
        cmdTemp.Parameters.AddRange(aspParams)

        Using daTemp As New SqlDataAdapter(cmdTemp)
          Using dtTemp As New clsDtPoleDisplayMessage
            daTemp.Fill(dtTemp)
            If dtTemp.Rows.Count > 0 Then _
             GetDataRow = DirectCast(dtTemp.Rows(0), clsDrPoleDisplayMessage)
          End Using
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw

    Catch exp As Exception
      Throw New ApplicationException( _
       "clsDbPoleDisplayMessage.GetDataRow: Error retrieving data from table " & _
       """PoleDisplayMessage"": " & _
       exp.Message, exp)
    End Try

  End Function

  ''' <summary>
  ''' Returns the first matching row, or Nothing. LIKE patterns can match several rows, and without
  ''' ORDER BY the server decides which comes first.
  ''' </summary>
  Friend Shared Function GetDataRowLike(scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDrPoleDisplayMessage
    ' Retrieves data from the database based on passed-in search arguments.
    ' If numeric argument, use equals; if string, use LIKE.
    ' Newly created DataRow is returned if a row was fetched.
    ' Otherwise Nothing is returned.
    ' On Error throws ApplicationException containing the error message.

    GetDataRowLike = Nothing

    Try
      Dim lstWhereParts As New List(Of String)
      Dim strCmd As String
      Dim spParam As SqlParameter

      ' Build SELECT command.
      strCmd = "SELECT " & _
       "[ID], " & _
       "[Description], " & _
       "[MessageLine1], " & _
       "[EffectLine1], " & _
       "[UpdateRateLine1], " & _
       "[DateAndTimeLine1], " & _
       "[ScrollChangeSizeLine1], " & _
       "[MessageLine2], " & _
       "[EffectLine2], " & _
       "[UpdateRateLine2], " & _
       "[DateAndTimeLine2], " & _
       "[ScrollChangeSizeLine2], " & _
       "[DBTimeStamp], " & _
       "[StoreID] " & _
       "FROM [PoleDisplayMessage]"

      ' Append a WHERE clause if arguments were passed
      ' Build a list of search arguments in the WHERE clause
      For Each spParam In aspParams
        ' Check the parameter name
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
           "Parameter: " & spParam.ParameterName)
        Else
          ' All should be "LIKE" except for non-string values
          If TypeOf (spParam.Value) Is String Then
            lstWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
             " LIKE " & spParam.ParameterName)
          Else
            lstWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
             " = " & spParam.ParameterName)
          End If
        End If
      Next

      ' Append the WHERE parts
      If lstWhereParts.Count > 0 Then _
       strCmd &= (" WHERE " & Join(lstWhereParts.ToArray, " AND "))

      ' Retrieve all rows
      Using cmdTemp As New SqlCommand(strCmd, scConnection, stTransaction)
        cmdTemp.CommandTimeout = 15
        cmdTemp.Parameters.AddRange(aspParams)

        Using daTemp As New SqlDataAdapter(cmdTemp)
          Using dtTemp As New clsDtPoleDisplayMessage
            daTemp.Fill(dtTemp)
            If dtTemp.Rows.Count > 0 Then _
             GetDataRowLike = DirectCast(dtTemp.Rows(0), clsDrPoleDisplayMessage)
          End Using
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw

    Catch exp As Exception
      Throw New ApplicationException( _
       "clsDbPoleDisplayMessage.GetDataRow: Error retrieving data from table " & _
       """PoleDisplayMessage"": " & _
       exp.Message, exp)
    End Try

  End Function

End Class
