' Reads rows of the PIC_Order table into either a clsDsPIC_Order dataset or a single
' clsDrPIC_Order row, always selecting the same eight columns. The filtered overloads turn each
' SqlParameter's name into a column test joined by AND. The test uses '=' or, in the Like
' variants, LIKE for string values, while the ID overloads test [ID] alone. The Sort variants
' append caller-supplied ORDER BY text only after it passes a pattern check. The dataset methods
' run on the connection alone, while the datarow methods also attach a transaction. No state is
' shared between calls: each builds, runs and disposes its own command and adapter, and wraps
' every failure except a thread abort in an ApplicationException.
Partial Friend NotInheritable Class clsDbPIC_Order

#Region " Table Retrieval Methods "

  '''-------------------------------------------------------------------------------------------
  ''' <summary>
  '''   Method to fetch records from the database that match the specified parameters. 
  '''   Records are returned in a clsDsPIC_Order dataset.
  ''' </summary>
  ''' 
  ''' <param name="aspParams">
  '''   Array of SqlParameters define the search criteria. 
  ''' </param>
  '''-------------------------------------------------------------------------------------------
  Friend Shared Function GetDataSet( _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
      As clsDsPIC_Order

    ' Everything below runs inside this Try, so even the '@' check's own ApplicationException is
    ' caught by the general handler and wrapped again. For example, a parameter named "OrderID"
    ' surfaces as "clsDbPIC_Order.GetDataSet: Error retrieving data from table "PIC_Order":
    ' Parameter name missing leading '@'. Parameter: OrderID".
    Try

      '-------------------------------------------------------------------------------------------
      ' Build Arrays for field parameters.
      '-------------------------------------------------------------------------------------------
      Dim astrWhere As New List(Of String)
      ' Each parameter yields one test, in the order passed. An empty ParamArray leaves the list
      ' empty, so no WHERE clause is added and every row of the table comes back.
      For Each sp As SqlClient.SqlParameter In aspParams
        ' The parameter name doubles as the column name, so it must carry the '@' prefix that SQL
        ' Server parameter markers use. The check runs before any SQL is built or sent.
        If Not sp.ParameterName.StartsWith("@") Then _
          Throw New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        ' Trim strips '@' from both ends of the name, so "@OrderID" becomes "[OrderID] =
        ' @OrderID". The stripped name must match a PIC_Order column, or the server rejects the
        ' query and the error is wrapped below.
        astrWhere.Add( _
            "[" & sp.ParameterName.Trim("@"c) _
            & "] = " & sp.ParameterName)
      Next

      '-------------------------------------------------------------------------------------------
      ' Create the base query.
      '-------------------------------------------------------------------------------------------
      Dim strSelect As String = _
          "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"

      '-------------------------------------------------------------------------------------------
      ' Add WHERE clause.
      '-------------------------------------------------------------------------------------------
      If astrWhere.Count > 0 Then _
          strSelect &= " WHERE " & Join(astrWhere.ToArray, " AND ")

      '-------------------------------------------------------------------------------------------
      ' Fill dataset.
      '-------------------------------------------------------------------------------------------
      Using cmdSelect As New SqlClient.SqlCommand(strSelect, scConnection)
        ' The timeout is in seconds; a query running longer than 15 raises a SqlException, which
        ' the general handler wraps.
        cmdSelect.CommandTimeout = 15
        ' The caller's own SqlParameter objects are attached, so the markers written into the
        ' WHERE clause resolve to their values. ADO.NET lets a parameter belong to only one
        ' parameter collection, so passing the same objects to a later call would throw.
        cmdSelect.Parameters.AddRange(aspParams)
        ' Fill opens scConnection itself when it is closed and closes it afterwards, but leaves an
        ' already open connection open. The command carries no transaction, so it cannot run on a
        ' connection with a pending local transaction.
        Using daPIC_Order As New SqlClient.SqlDataAdapter(cmdSelect)
          ' Assigning to the function name sets the return value. If Fill then fails, the
          ' exception leaves the method and this dataset is never returned.
          GetDataSet = New clsDsPIC_Order
          ' Rows load into the dataset's table named "PIC_Order", with result columns matched to
          ' table columns by name. No matching rows gives an empty table, not Nothing.
          daPIC_Order.Fill(GetDataSet, "PIC_Order")
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      ' This block must stay before the general Catch. Catch blocks are tested in order, and the
      ' Exception block would otherwise wrap the abort.
      Throw

    Catch exAll As Exception
      ' Every other failure, whether a bad parameter name, a server error or a timeout, becomes an
      ' ApplicationException. Its message names the method and table, and its InnerException keeps
      ' the original.
      Throw New ApplicationException( _
          "clsDbPIC_Order.GetDataSet: Error retrieving data from table ""PIC_Order"": " _
          & exAll.Message, exAll)

    End Try

  End Function


  '''-------------------------------------------------------------------------------------------
  ''' <summary>
  '''   Method to fetch records from the database that match the specified parameters. 
  '''   Records are returned in a clsDsPIC_Order dataset.
  ''' </summary>
  ''' 
  ''' <param name="strOrderBy">
  '''   String containing the ORDER BY clause.
  ''' </param>
  ''' 
  ''' <param name="aspParams">
  '''   Array of SqlParameters define the search criteria. 
  ''' </param>
  '''-------------------------------------------------------------------------------------------
  Friend Shared Function GetDataSetSort( _
      ByVal strOrderBy As String, _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
      As clsDsPIC_Order

    ' Follows the same flow as the parameter overload of GetDataSet, with ORDER BY text checked
    ' and appended after the WHERE clause. A rejected ORDER BY is thrown inside this Try, so it
    ' also arrives wrapped.
    Try

      '-------------------------------------------------------------------------------------------
      ' Build Arrays for field parameters.
      '-------------------------------------------------------------------------------------------
      Dim astrWhere As New List(Of String)
      ' Parameters become "[Column] = @Column" tests joined by AND. With none at all, the whole
      ' table is returned, sorted if an ORDER BY is given.
      For Each sp As SqlClient.SqlParameter In aspParams
        ' The first name lacking '@' stops the call before any SQL is sent.
        If Not sp.ParameterName.StartsWith("@") Then _
          Throw New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        ' "@ItemID" becomes "[ItemID] = @ItemID", so parameter names must match column names.
        astrWhere.Add( _
            "[" & sp.ParameterName.Trim("@"c) _
            & "] = " & sp.ParameterName)
      Next

      '-------------------------------------------------------------------------------------------
      ' Create the base query.
      '-------------------------------------------------------------------------------------------
      Dim strSelect As String = _
          "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"

      '-------------------------------------------------------------------------------------------
      ' Add WHERE clause.
      '-------------------------------------------------------------------------------------------
      If astrWhere.Count > 0 Then _
          strSelect &= " WHERE " & Join(astrWhere.ToArray, " AND ")

      '-------------------------------------------------------------------------------------------
      ' Add ORDER BY clause.
      '-------------------------------------------------------------------------------------------
      If strOrderBy IsNot Nothing AndAlso _
          Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then _
        Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
      ' The pattern above accepts, case-insensitively, a comma-separated list of plain or
      ' bracketed names, optionally dotted and followed by ASC or DESC, such as "OrderID DESC,
      ' [ItemID]". Text with other characters, such as "LEN(Status)", is rejected. Nothing skips
      ' the check, and empty or whitespace text passes it but appends nothing, leaving the row
      ' order unspecified.
      If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSelect &= " ORDER BY " & strOrderBy

      '-------------------------------------------------------------------------------------------
      ' Fill dataset.
      '-------------------------------------------------------------------------------------------
      Using cmdSelect As New SqlClient.SqlCommand(strSelect, scConnection)
        ' The 15-second limit covers the sorted query as a whole; exceeding it raises a
        ' SqlException that is wrapped below.
        cmdSelect.CommandTimeout = 15
        ' These parameter objects end up in this command's collection and cannot be added to
        ' another command's collection afterwards.
        cmdSelect.Parameters.AddRange(aspParams)
        ' The adapter opens and closes scConnection only if it was closed on entry. No transaction
        ' is attached here.
        Using daPIC_Order As New SqlClient.SqlDataAdapter(cmdSelect)
          GetDataSetSort = New clsDsPIC_Order
          ' The sorted rows fill the "PIC_Order" table of the new dataset in the order the server
          ' returns them.
          daPIC_Order.Fill(GetDataSetSort, "PIC_Order")
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      ' Thread aborts pass through unwrapped.
      Throw

    Catch exAll As Exception
      ' Wraps all other errors with the original kept as InnerException.
      Throw New ApplicationException( _
          "clsDbPIC_Order.GetDataSet: Error retrieving data from table ""PIC_Order"": " _
          & exAll.Message, exAll)

    End Try

  End Function


  '''-------------------------------------------------------------------------------------------
  ''' <summary>
  '''   Method to fetch records from the database that match the specified parameters. 
  '''   Records are returned in a clsDsPIC_Order dataset.
  ''' </summary>
  ''' 
  ''' <param name="aspParams">
  '''   Array of SqlParameters define the search criteria. 
  '''   String parameters are compared using the LIKE clause, all other
  '''   datatypes are compared using the equality (=) operator.
  ''' </param>
  '''-------------------------------------------------------------------------------------------
  Friend Shared Function GetDataSetLike( _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
      As clsDsPIC_Order

    ' Matches GetDataSet's parameter overload, except that string-valued parameters are compared
    ' with LIKE instead of '='.
    Try

      '-------------------------------------------------------------------------------------------
      ' Build Arrays for field parameters.
      '-------------------------------------------------------------------------------------------
      Dim astrWhere As New List(Of String)
      ' One test per parameter, joined by AND; with no parameters, every row is returned.
      For Each sp As SqlClient.SqlParameter In aspParams
        ' The '@' prefix is required because the same name is written both as a column and as a
        ' marker.
        If Not sp.ParameterName.StartsWith("@") Then _
          Throw New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        ' The choice follows the runtime type of Value, not the declared SqlDbType. Only an actual
        ' String selects LIKE; Nothing, DBNull and all other types fall to '='.
        If TypeOf sp.Value Is String Then
          ' LIKE honours whatever wildcards the value itself carries. For example, "@Status"
          ' holding "C%" yields "[Status] LIKE @Status" and matches values starting with C, while
          ' a value without wildcards matches much as '=' would.
          astrWhere.Add( _
              "[" & sp.ParameterName.Trim("@"c) _
              & "] LIKE " & sp.ParameterName)
        Else
          ' Non-string values use plain equality. A DBNull value here produces "[Column] =
          ' @Column", which under SQL Server's default ANSI_NULLS setting matches no row.
          astrWhere.Add( _
              "[" & sp.ParameterName.Trim("@"c) _
              & "] = " & sp.ParameterName)
        End If
      Next

      '-------------------------------------------------------------------------------------------
      ' Create the base query.
      '-------------------------------------------------------------------------------------------
      Dim strSelect As String = _
          "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"

      '-------------------------------------------------------------------------------------------
      ' Add WHERE clause.
      '-------------------------------------------------------------------------------------------
      If astrWhere.Count > 0 Then _
          strSelect &= " WHERE " & Join(astrWhere.ToArray, " AND ")

      '-------------------------------------------------------------------------------------------
      ' Fill dataset.
      '-------------------------------------------------------------------------------------------
      Using cmdSelect As New SqlClient.SqlCommand(strSelect, scConnection)
        ' Same 15-second limit as the other retrieval methods.
        cmdSelect.CommandTimeout = 15
        ' The caller's parameters supply the values for the LIKE and '=' markers built above.
        cmdSelect.Parameters.AddRange(aspParams)
        ' Fill manages the connection's open state as in GetDataSet; no transaction is attached.
        Using daPIC_Order As New SqlClient.SqlDataAdapter(cmdSelect)
          GetDataSetLike = New clsDsPIC_Order
          ' An empty result still yields a dataset with an empty "PIC_Order" table.
          daPIC_Order.Fill(GetDataSetLike, "PIC_Order")
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      ' Let thread aborts through unchanged.
      Throw

    Catch exAll As Exception
      ' Wraps the failure, keeping the original exception as InnerException.
      Throw New ApplicationException( _
          "clsDbPIC_Order.GetDataSet: Error retrieving data from table ""PIC_Order"": " _
          & exAll.Message, exAll)

    End Try

  End Function


  '''-------------------------------------------------------------------------------------------
  ''' <summary>
  '''   Method to fetch records from the database that match the specified parameters. 
  '''   Records are returned in a clsDsPIC_Order dataset.
  ''' </summary>
  ''' 
  ''' <param name="strOrderBy">
  '''   String containing the ORDER BY clause.
  ''' </param>
  ''' 
  ''' <param name="aspParams">
  '''   Array of SqlParameters define the search criteria. 
  '''   String parameters are compared using the LIKE clause, all other
  '''   datatypes are compared using the equality (=) operator.
  ''' </param>
  '''-------------------------------------------------------------------------------------------
  Friend Shared Function GetDataSetLikeSort( _
      ByVal strOrderBy As String, _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
      As clsDsPIC_Order

    ' Combines the Like filter with a validated ORDER BY. Both are built entirely in this method,
    ' and any validation failure is wrapped by the handler below.
    Try

      '-------------------------------------------------------------------------------------------
      ' Build Arrays for field parameters.
      '-------------------------------------------------------------------------------------------
      Dim astrWhere As New List(Of String)
      ' Parameters are turned into tests in the order given, joined by AND; an empty list means no
      ' WHERE clause.
      For Each sp As SqlClient.SqlParameter In aspParams
        ' A missing '@' stops the call before any query exists.
        If Not sp.ParameterName.StartsWith("@") Then _
          Throw New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        ' The runtime type of Value picks the operator: a String selects LIKE, and anything else,
        ' including DBNull, selects '='.
        If TypeOf sp.Value Is String Then
          ' Wildcards come only from the value itself; "1%" finds values starting with 1.
          astrWhere.Add( _
              "[" & sp.ParameterName.Trim("@"c) _
              & "] LIKE " & sp.ParameterName)
        Else
          ' Equality test for non-string values, such as "[ItemID] = @ItemID" when the value is an
          ' Integer.
          astrWhere.Add( _
              "[" & sp.ParameterName.Trim("@"c) _
              & "] = " & sp.ParameterName)
        End If
      Next

      '-------------------------------------------------------------------------------------------
      ' Create the base query.
      '-------------------------------------------------------------------------------------------
      Dim strSelect As String = _
          "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"

      '-------------------------------------------------------------------------------------------
      ' Add WHERE clause.
      '-------------------------------------------------------------------------------------------
      If astrWhere.Count > 0 Then _
          strSelect &= " WHERE " & Join(astrWhere.ToArray, " AND ")

      '-------------------------------------------------------------------------------------------
      ' Add ORDER BY clause.
      '-------------------------------------------------------------------------------------------
      If strOrderBy IsNot Nothing AndAlso _
          Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then _
        Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
      ' The ORDER BY is appended only after the pattern check passes. Blank or Nothing leaves the
      ' LIKE results unsorted, and text such as "ItemID ASC, OrderID" is appended as written.
      If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSelect &= " ORDER BY " & strOrderBy

      '-------------------------------------------------------------------------------------------
      ' Fill dataset.
      '-------------------------------------------------------------------------------------------
      Using cmdSelect As New SqlClient.SqlCommand(strSelect, scConnection)
        ' The sort runs within the same 15-second limit.
        cmdSelect.CommandTimeout = 15
        ' Attaches the caller's parameter objects; each can belong to only one command's
        ' collection.
        cmdSelect.Parameters.AddRange(aspParams)
        ' Fill opens the connection if needed and restores its state afterwards.
        Using daPIC_Order As New SqlClient.SqlDataAdapter(cmdSelect)
          GetDataSetLikeSort = New clsDsPIC_Order
          ' Sorted, filtered rows go into the dataset's "PIC_Order" table.
          daPIC_Order.Fill(GetDataSetLikeSort, "PIC_Order")
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      ' Abort is rethrown unchanged.
      Throw

    Catch exAll As Exception
      ' Wraps the error with its cause preserved.
      Throw New ApplicationException( _
          "clsDbPIC_Order.GetDataSet: Error retrieving data from table ""PIC_Order"": " _
          & exAll.Message, exAll)

    End Try

  End Function


  '''-------------------------------------------------------------------------------------------
  ''' <summary>
  '''   Method to fetch records from the database that match the specified parameters. 
  '''   Records are returned in a clsDsPIC_Order dataset.
  ''' </summary>
  ''' 
  ''' <param name="intID">
  '''   ID of record to retrieve.
  ''' </param>
  '''-------------------------------------------------------------------------------------------
  Friend Shared Function GetDataSet( _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal intID As Integer) _
      As clsDsPIC_Order

    ' Looks up rows by the fixed [ID] column. No parameter names come from the caller, so no '@'
    ' check or WHERE building is needed.
    Try

      '-------------------------------------------------------------------------------------------
      ' Build the query.
      '-------------------------------------------------------------------------------------------
      Dim strSelect As String = _
          "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order] WHERE [ID] = @ID"

      '-------------------------------------------------------------------------------------------
      ' Fill dataset.
      '-------------------------------------------------------------------------------------------
      Using cmdSelect As New SqlClient.SqlCommand(strSelect, scConnection)
        ' Same 15-second timeout.
        cmdSelect.CommandTimeout = 15
        ' AddWithValue infers SqlDbType.Int from the Integer, so the @ID marker in the fixed query
        ' compares as an integer.
        cmdSelect.Parameters.AddWithValue("@ID", intID)
        ' Fill opens the connection if it is closed; no transaction is used.
        Using daPIC_Order As New SqlClient.SqlDataAdapter(cmdSelect)
          GetDataSet = New clsDsPIC_Order
          ' The dataset holds every row whose ID equals intID, or an empty table if none does.
          daPIC_Order.Fill(GetDataSet, "PIC_Order")
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      ' Thread aborts are not wrapped.
      Throw

    Catch exAll As Exception
      ' Other failures are wrapped with their cause as InnerException.
      Throw New ApplicationException( _
          "clsDbPIC_Order.GetDataSet: Error retrieving data from table ""PIC_Order"": " _
          & exAll.Message, exAll)

    End Try

  End Function


  '''-------------------------------------------------------------------------------------------
  ''' <summary>
  '''   Method to fetch records from the database that match the specified parameters. 
  '''   Records are returned in a clsDsPIC_Order dataset.
  ''' </summary>
  ''' <param name="strOrderBy">
  '''   String containing the ORDER BY clause.
  ''' </param>
  ''' 
  ''' <param name="intID">
  '''   ID of record to retrieve.
  ''' </param>
  '''-------------------------------------------------------------------------------------------
  Friend Shared Function GetDataSetSort( _
      ByVal strOrderBy As String, _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal intID As Integer) _
      As clsDsPIC_Order

    ' The ORDER BY text is validated before the query string exists, so a rejected clause never
    ' reaches the server and is wrapped by the general handler.
    Try

      '-------------------------------------------------------------------------------------------
      ' Create the query.
      '-------------------------------------------------------------------------------------------
      If strOrderBy IsNot Nothing AndAlso _
          Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then _
        Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
      ' The filter is fixed to [ID] = @ID; only the sort comes from the caller.
      Dim strSelect As String = _
          "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order] WHERE [ID] = @ID"
      ' Appended only when the text is not blank, and only after the pattern check above; for
      ' example, "Status DESC" yields "... WHERE [ID] = @ID ORDER BY Status DESC".
      If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSelect &= " ORDER BY " & strOrderBy

      '-------------------------------------------------------------------------------------------
      ' Fill dataset.
      '-------------------------------------------------------------------------------------------
      Using cmdSelect As New SqlClient.SqlCommand(strSelect, scConnection)
        cmdSelect.CommandTimeout = 15
        ' The ID is bound as an integer parameter rather than written into the SQL text.
        cmdSelect.Parameters.AddWithValue("@ID", intID)
        Using daPIC_Order As New SqlClient.SqlDataAdapter(cmdSelect)
          GetDataSetSort = New clsDsPIC_Order
          ' Rows matching the ID fill the "PIC_Order" table in the requested order.
          daPIC_Order.Fill(GetDataSetSort, "PIC_Order")
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw

    Catch exAll As Exception
      Throw New ApplicationException( _
          "clsDbPIC_Order.GetDataSet: Error retrieving data from table ""PIC_Order"": " _
          & exAll.Message, exAll)

    End Try

  End Function


  '''-------------------------------------------------------------------------------------------
  ''' <summary>
  '''   Method to fetch records from the database that match the specified parameters. 
  '''   Records are returned in a clsDsPIC_Order dataset.
  ''' </summary>
  ''' 
  ''' <param name="intID">
  '''   ID of record to retrieve.
  ''' </param>
  '''-------------------------------------------------------------------------------------------
  Friend Shared Function GetRecord( _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal intID As Integer) _
      As clsDsPIC_Order

    ' Runs the same ID query as the ID overload of GetDataSet and returns a whole dataset, not a
    ' single row. Only the method name in its error message differs.
    Try

      '-------------------------------------------------------------------------------------------
      ' Build the query.
      '-------------------------------------------------------------------------------------------
      Dim strSelect As String = _
          "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order] WHERE [ID] = @ID"

      '-------------------------------------------------------------------------------------------
      ' Fill dataset.
      '-------------------------------------------------------------------------------------------
      Using cmdSelect As New SqlClient.SqlCommand(strSelect, scConnection)
        cmdSelect.CommandTimeout = 15
        ' intID is bound to @ID as an integer.
        cmdSelect.Parameters.AddWithValue("@ID", intID)
        ' Fill handles opening and closing a closed connection; the command has no transaction.
        Using daPIC_Order As New SqlClient.SqlDataAdapter(cmdSelect)
          GetRecord = New clsDsPIC_Order
          ' Zero matches leave the "PIC_Order" table empty rather than returning Nothing.
          daPIC_Order.Fill(GetRecord, "PIC_Order")
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      ' Thread aborts pass through.
      Throw

    Catch exAll As Exception
      ' Failures are wrapped with the GetRecord prefix and the original kept as InnerException.
      Throw New ApplicationException( _
          "clsDbPIC_Order.GetRecord: Error retrieving data from table ""PIC_Order"": " _
          & exAll.Message, exAll)

    End Try

  End Function


  '''-------------------------------------------------------------------------------------------
  ''' <summary>
  '''   Method to fetch records from the database that match the specified parameters. 
  '''   Records are returned in a clsDsPIC_Order dataset.
  ''' </summary>
  ''' 
  ''' <param name="aspParams">
  '''   Array of SqlParameters define the search criteria. 
  ''' </param>
  '''-------------------------------------------------------------------------------------------
  Friend Shared Function GetRecord( _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
      As clsDsPIC_Order

    ' Builds the same equality filter as the parameter overload of GetDataSet and returns all
    ' matching rows in a dataset, so several rows can come back.
    Try

      '-------------------------------------------------------------------------------------------
      ' Build Arrays for field parameters.
      '-------------------------------------------------------------------------------------------
      Dim astrWhere As New List(Of String)
      ' Each parameter becomes "[Column] = @Column"; with none, the whole table is read.
      For Each sp As SqlClient.SqlParameter In aspParams
        ' The name must start with '@' because it is also used as the query marker.
        If Not sp.ParameterName.StartsWith("@") Then _
          Throw New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        ' Trim removes '@' from both ends to form the bracketed column name.
        astrWhere.Add( _
            "[" & sp.ParameterName.Trim("@"c) _
            & "] = " & sp.ParameterName)
      Next

      '-------------------------------------------------------------------------------------------
      ' Create the base query.
      '-------------------------------------------------------------------------------------------
      Dim strSelect As String = _
          "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"

      '-------------------------------------------------------------------------------------------
      ' Add WHERE clause.
      '-------------------------------------------------------------------------------------------
      If astrWhere.Count > 0 Then _
          strSelect &= " WHERE " & Join(astrWhere.ToArray, " AND ")

      '-------------------------------------------------------------------------------------------
      ' Fill dataset.
      '-------------------------------------------------------------------------------------------
      Using cmdSelect As New SqlClient.SqlCommand(strSelect, scConnection)
        ' 15-second command timeout.
        cmdSelect.CommandTimeout = 15
        ' The caller's parameter objects become part of this command's collection.
        cmdSelect.Parameters.AddRange(aspParams)
        ' No transaction is attached, so this only works on a connection without a pending local
        ' transaction.
        Using daPIC_Order As New SqlClient.SqlDataAdapter(cmdSelect)
          GetRecord = New clsDsPIC_Order
          ' All matching rows are loaded; an empty table means no match.
          daPIC_Order.Fill(GetRecord, "PIC_Order")
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      ' Abort is rethrown as is.
      Throw

    Catch exAll As Exception
      ' Wraps the error, keeping the cause.
      Throw New ApplicationException( _
          "clsDbPIC_Order.GetRecord: Error retrieving data from table ""PIC_Order"": " _
          & exAll.Message, exAll)

    End Try

  End Function


  '''-------------------------------------------------------------------------------------------
  ''' <summary>
  '''   Method to fetch records from the database that match the specified parameters. 
  '''   Records are returned in a clsDsPIC_Order dataset.
  ''' </summary>
  ''' 
  ''' <param name="aspParams">
  '''   Array of SqlParameters define the search criteria. 
  '''   String parameters are compared using the LIKE clause, all other
  '''   datatypes are compared using the equality (=) operator.
  ''' </param>
  '''-------------------------------------------------------------------------------------------
  Friend Shared Function GetRecordLike( _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
      As clsDsPIC_Order

    ' Applies the Like filter rules of GetDataSetLike and returns every matching row in a dataset.
    Try

      '-------------------------------------------------------------------------------------------
      ' Build Arrays for field parameters.
      '-------------------------------------------------------------------------------------------
      Dim astrWhere As New List(Of String)
      ' Tests are joined by AND in parameter order; no parameters means no filter.
      For Each sp As SqlClient.SqlParameter In aspParams
        ' Names without '@' are rejected inside the Try, so the message arrives wrapped.
        If Not sp.ParameterName.StartsWith("@") Then _
          Throw New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        ' Only a String value selects LIKE; every other runtime type, including DBNull, uses '='.
        If TypeOf sp.Value Is String Then
          ' The caller supplies any wildcards in the value; "%A" matches values ending in A.
          astrWhere.Add( _
              "[" & sp.ParameterName.Trim("@"c) _
              & "] LIKE " & sp.ParameterName)
        Else
          ' Equality for non-string values.
          astrWhere.Add( _
              "[" & sp.ParameterName.Trim("@"c) _
              & "] = " & sp.ParameterName)
        End If
      Next

      '-------------------------------------------------------------------------------------------
      ' Create the base query.
      '-------------------------------------------------------------------------------------------
      Dim strSelect As String = _
          "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"

      '-------------------------------------------------------------------------------------------
      ' Add WHERE clause.
      '-------------------------------------------------------------------------------------------
      If astrWhere.Count > 0 Then _
          strSelect &= " WHERE " & Join(astrWhere.ToArray, " AND ")

      '-------------------------------------------------------------------------------------------
      ' Fill dataset.
      '-------------------------------------------------------------------------------------------
      Using cmdSelect As New SqlClient.SqlCommand(strSelect, scConnection)
        ' Same timeout as the other queries.
        cmdSelect.CommandTimeout = 15
        ' Binds the caller's values to the markers built above.
        cmdSelect.Parameters.AddRange(aspParams)
        Using daPIC_Order As New SqlClient.SqlDataAdapter(cmdSelect)
          GetRecordLike = New clsDsPIC_Order
          ' Matching rows fill the "PIC_Order" table, which is empty on no match.
          daPIC_Order.Fill(GetRecordLike, "PIC_Order")
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      ' Thread aborts are not wrapped.
      Throw

    Catch exAll As Exception
      ' Other failures are wrapped with the original as InnerException.
      Throw New ApplicationException( _
          "clsDbPIC_Order.GetRecord: Error retrieving data from table ""PIC_Order"": " _
          & exAll.Message, exAll)

    End Try

  End Function

#End Region

#Region " Data Entry Support Methods "

  '''-------------------------------------------------------------------------------------------
  ''' <summary>
  '''   Method to fetch the first record of the table and return it as a datarow. 
  ''' </summary>
  ''' 
  ''' <returns>
  '''   PIC_OrderDataRow containing the fetched record, or Nothing if record is
  '''   not found.
  ''' </returns>
  '''-------------------------------------------------------------------------------------------
  Friend Shared Function GetDataRow( _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal stTransaction As SqlClient.SqlTransaction) _
      As clsDbPIC_Order.clsDrPIC_Order

    ' Preset so that the method returns Nothing when the query yields no rows.
    GetDataRow = Nothing
    ' With no WHERE or ORDER BY, every row is read and the first one is kept. Which row comes
    ' first is whatever order the server returns, which SQL does not guarantee.
    Try

      '-------------------------------------------------------------------------------------------
      ' Create the query.
      '-------------------------------------------------------------------------------------------
      Dim strSelect As String = _
          "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"

      '-------------------------------------------------------------------------------------------
      ' Fetch the record.
      '-------------------------------------------------------------------------------------------
      Using cmdSelect As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
        ' Passing stTransaction lets the read run inside a transaction open on scConnection;
        ' Nothing is accepted when no transaction is pending.
        cmdSelect.CommandTimeout = 15
        ' The adapter opens and closes the connection only if it was closed on entry.
        Using daPIC_Order As New SqlClient.SqlDataAdapter(cmdSelect)
          ' A typed clsDtPIC_Order is filled directly, since only a row is wanted. Disposing it at
          ' the end of this block does not clear its rows, so the returned row stays readable.
          Using dtPIC_Order As New clsDtPIC_Order
            ' Every row of the table is loaded even though only one is returned.
            daPIC_Order.Fill(dtPIC_Order)
            ' Rows(0) is cast to clsDrPIC_Order, the row type the typed table creates. With zero
            ' rows, the preset Nothing stands.
            If dtPIC_Order.Rows.Count > 0 Then _
                GetDataRow = CType(dtPIC_Order.Rows(0), clsDrPIC_Order)
          End Using
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      ' Thread aborts are rethrown unwrapped.
      Throw

    Catch exAll As Exception
      ' Other errors are wrapped with the GetDataRow prefix and the cause kept.
      Throw New ApplicationException( _
          "clsDbPIC_Order.GetDataRow: Error retrieving data from table ""PIC_Order"": " _
          & exAll.Message, exAll)
    End Try

  End Function


  '''-------------------------------------------------------------------------------------------
  ''' <summary>
  '''   Method to fetch a single record from the database that matches the specified
  '''   parameters (uniqueness is not enforced) and return it as a datarow. 
  ''' </summary>
  ''' 
  ''' <param name="aspParams">
  '''   Array of SqlParameters define the search criteria. 
  ''' </param>
  ''' 
  ''' <returns>
  '''   PIC_OrderDataRow containing the fetched record, or Nothing if record is
  '''   not found.
  ''' </returns>
  '''-------------------------------------------------------------------------------------------
  Friend Shared Function GetDataRow( _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal stTransaction As SqlClient.SqlTransaction, _
      ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
      As clsDbPIC_Order.clsDrPIC_Order

    ' Starts as Nothing so that a query with no matches returns Nothing.
    GetDataRow = Nothing
    ' When several rows match, the first one returned is kept, with no ORDER BY fixing which. An
    ' empty ParamArray makes this behave like the transaction-only overload.
    Try

      '-------------------------------------------------------------------------------------------
      ' Build Arrays for field parameters.
      '-------------------------------------------------------------------------------------------
      Dim astrWhere As New List(Of String)
      ' Parameters become tests in the order passed, joined by AND.
      For Each sp As SqlClient.SqlParameter In aspParams
        ' A name lacking '@' throws here and is wrapped by the handler below.
        If Not sp.ParameterName.StartsWith("@") Then _
          Throw New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        ' "@OrderID" yields "[OrderID] = @OrderID"; the stripped name must be a PIC_Order column.
        astrWhere.Add( _
            "[" & sp.ParameterName.Trim("@"c) _
            & "] = " & sp.ParameterName)
      Next

      '-------------------------------------------------------------------------------------------
      ' Create the base query.
      '-------------------------------------------------------------------------------------------
      Dim strSelect As String = _
          "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"

      '-------------------------------------------------------------------------------------------
      ' Add WHERE clause.
      '-------------------------------------------------------------------------------------------
      If astrWhere.Count > 0 Then _
          strSelect &= " WHERE " & Join(astrWhere.ToArray, " AND ")

      '-------------------------------------------------------------------------------------------
      ' Fetch the record.
      '-------------------------------------------------------------------------------------------
      Using cmdSelect As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
        ' The query must finish within 15 seconds.
        cmdSelect.CommandTimeout = 15
        ' The caller's parameter objects are attached and cannot be added to another command's
        ' collection afterwards.
        cmdSelect.Parameters.AddRange(aspParams)
        ' The command carries stTransaction, so it can read rows written earlier in that
        ' transaction.
        Using daPIC_Order As New SqlClient.SqlDataAdapter(cmdSelect)
          Using dtPIC_Order As New clsDtPIC_Order
            ' All matching rows are loaded into the typed table.
            daPIC_Order.Fill(dtPIC_Order)
            ' Only the first row is returned; with none, the result remains Nothing.
            If dtPIC_Order.Rows.Count > 0 Then _
                GetDataRow = CType(dtPIC_Order.Rows(0), clsDrPIC_Order)
          End Using
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      ' Abort is not wrapped.
      Throw

    Catch exAll As Exception
      ' Wraps other failures with the original as InnerException.
      Throw New ApplicationException( _
          "clsDbPIC_Order.GetDataRow: Error retrieving data from table ""PIC_Order"": " _
          & exAll.Message, exAll)
    End Try

  End Function


  '''-------------------------------------------------------------------------------------------
  ''' <summary>
  '''   Method to fetch a single record from the database that matches the specified
  '''   parameters (uniqueness is not enforced) and return it as a datarow. 
  ''' </summary>
  ''' 
  ''' <param name="aspParams">
  '''   Array of SqlParameters define the search criteria. 
  '''   String parameters are compared using the LIKE clause, all other
  '''   datatypes are compared using the equality (=) operator.
  ''' </param>
  ''' 
  ''' <returns>
  '''   PIC_OrderDataRow containing the fetched record, or Nothing if record is
  '''   not found.
  ''' </returns>
  '''-------------------------------------------------------------------------------------------
  Friend Shared Function GetDataRowLike( _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal stTransaction As SqlClient.SqlTransaction, _
      ByVal ParamArray aspParams As SqlClient.SqlParameter()) _
      As clsDbPIC_Order.clsDrPIC_Order

    ' Returns Nothing unless at least one row matches.
    GetDataRowLike = Nothing
    ' Combines the LIKE-for-strings filter with a transaction-aware read that keeps only the first
    ' matching row.
    Try

      '-------------------------------------------------------------------------------------------
      ' Build Arrays for field parameters.
      '-------------------------------------------------------------------------------------------
      Dim astrWhere As New List(Of String)
      ' One test per parameter, joined by AND; no parameters means the first row of the whole
      ' table.
      For Each sp As SqlClient.SqlParameter In aspParams
        ' The '@' check runs before any SQL is sent; a failure is wrapped below.
        If Not sp.ParameterName.StartsWith("@") Then _
          Throw New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        ' Only a String value selects LIKE; DBNull and Nothing fall to '='.
        If TypeOf sp.Value Is String Then
          ' For example, "@Status" holding "O%" yields "[Status] LIKE @Status", which may match
          ' many rows, of which only one is returned.
          astrWhere.Add( _
              "[" & sp.ParameterName.Trim("@"c) _
              & "] LIKE " & sp.ParameterName)
        Else
          ' Equality for every non-string value.
          astrWhere.Add( _
              "[" & sp.ParameterName.Trim("@"c) _
              & "] = " & sp.ParameterName)
        End If
      Next

      '-------------------------------------------------------------------------------------------
      ' Create the base query.
      '-------------------------------------------------------------------------------------------
      Dim strSelect As String = _
          "SELECT [ID], [OrderID], [ItemID], [QuantityOnOrder], [QuantityRTD], [QuantityReceived], [Completed], [Status] FROM [PIC_Order]"

      '-------------------------------------------------------------------------------------------
      ' Add WHERE clause.
      '-------------------------------------------------------------------------------------------
      If astrWhere.Count > 0 Then _
          strSelect &= " WHERE " & Join(astrWhere.ToArray, " AND ")

      '-------------------------------------------------------------------------------------------
      ' Fetch the record.
      '-------------------------------------------------------------------------------------------
      Using cmdSelect As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
        ' Same 15-second limit.
        cmdSelect.CommandTimeout = 15
        ' Binds the caller's parameters to the markers built above.
        cmdSelect.Parameters.AddRange(aspParams)
        ' The command carries stTransaction for reads inside an open transaction.
        Using daPIC_Order As New SqlClient.SqlDataAdapter(cmdSelect)
          Using dtPIC_Order As New clsDtPIC_Order
            ' All matching rows are loaded before the first is picked.
            daPIC_Order.Fill(dtPIC_Order)
            ' The first row is cast to clsDrPIC_Order; zero rows leave Nothing.
            If dtPIC_Order.Rows.Count > 0 Then _
                GetDataRowLike = CType(dtPIC_Order.Rows(0), clsDrPIC_Order)
          End Using
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      ' Thread aborts pass through.
      Throw

    Catch exAll As Exception
      ' Wraps other errors with the cause kept.
      Throw New ApplicationException( _
          "clsDbPIC_Order.GetDataRow: Error retrieving data from table ""PIC_Order"": " _
          & exAll.Message, exAll)
    End Try

  End Function

#End Region

End Class
