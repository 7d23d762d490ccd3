Option Strict On
Option Explicit On
Option Infer Off

Imports System.Data
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Threading

Partial Friend NotInheritable Class clsDbOrderEntry

  ''' --------------------------------------------------------------------------------
  ''' <summary>
  '''   Get a strongly-typed DataSet in which the table OrderEntry is
  '''   filled with rows matching the parameters given here.
  ''' </summary>
  ''' <param name="aspParams">One or more parameters used to select rows.</param>
  ''' <returns>
  '''   A clsDsOrderEntry with the requested rows.
  ''' </returns>
  ''' <remarks>
  '''   Parameters:
  '''   <list type="bullet">
  '''     <item>Are a set of name/value pairs.</item>
  '''     <item>Must begin with a '@' character in the name.</item>
  '''     <item>
  '''       Can accept partial matches (LIKE handling) by providing a string
  '''       type value containing '%' wildcards.
  '''     </item>
  '''   </list>
  '''   Examples:
  '''   <code>
  '''   clsDbOrderEntry.GetRecordLike( _
  '''     New SqlParameter("@Cost", 1.255D))
  '''   clsDbOrderEntry.GetRecordLike( _
  '''     New SqlParameter("@SerialCode", "ABC%"))
  '''   </code>
  ''' </remarks>
  ''' <exception cref="System.ApplicationException">
  '''   If parameter name does not start with '@'.
  ''' </exception>
  Friend Shared Function GetRecordLike( _
   ByVal ParamArray aspParams As SqlParameter() _
   ) As clsDsOrderEntry

    Try
      Dim alWhereCriteria As New List(Of String)
      Dim Command As String =
       "SELECT " &
       "[Cost], " &
       "[StoreID], " &
       "[ID], " &
       "[OrderID], " &
       "[ItemID], " &
       "[FullPrice], " &
       "[PriceSource], " &
       "[Price], " &
       "[QuantityOnOrder], " &
       "[SalesRepID], " &
       "[Taxable], " &
       "[DetailID], " &
       "[Description], " &
       "[QuantityRTD], " &
       "[LastUpdated], " &
       "[Comment], " &
       "[DBTimeStamp], " &
       "[DiscountReasonCodeID], " &
       "[ReturnReasonCodeID], " &
       "[TaxChangeReasonCodeID], " &
       "[TransactionTime], " &
       "[IsAddMoney], " &
       "[VoucherID] " &
       "FROM [OrderEntry]"

      ' A ParamArray called with no arguments gives an empty array, not Nothing. Passing Nothing
      ' explicitly makes this loop fail, and the catch wraps that error.
      For Each pParam As SqlParameter In aspParams
        ' The name is used twice. Trimmed of '@', it becomes the bracketed column name; unchanged,
        ' it is the placeholder bound to the value. For example, "@Cost" yields "[Cost] = @Cost".
        ' A name without '@' is rejected here, and the catch below then wraps that exception
        ' again.
        If Not pParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException(
           "Parameter name missing leading '@'. " &
           "Parameter: " & pParam.ParameterName)
        End If
        ' LIKE or "=" is chosen by the value's runtime type, not by the column type. A String
        ' value always goes through LIKE, so '%', '_' and '[' act as wildcards, and "ABC" without
        ' wildcards matches only "ABC". Numbers, dates and DBNull take the "=" branch. A DBNull
        ' compared with "=" matches no row under the default ANSI_NULLS setting.
        If TypeOf pParam.Value Is String Then
          ' Use LIKE for string type parameters.
          alWhereCriteria.Add(
           "[" & pParam.ParameterName.Trim("@"c) & "] LIKE " &
           pParam.ParameterName)
        Else
          alWhereCriteria.Add(
           "[" & pParam.ParameterName.Trim("@"c) & "] = " &
           pParam.ParameterName)
        End If
      Next
      If alWhereCriteria.Count > 0 Then
        ' Criteria are joined with AND, so every parameter must match. For "@OrderID" = 5 and
        ' "@Description" = "Box%" the clause is " WHERE [OrderID] = @OrderID AND [Description]
        ' LIKE @Description". With no parameters no WHERE is added and every row is returned.
        Command &= " WHERE " & Join(alWhereCriteria.ToArray, " AND ")
      End If

      ' This method opens its own connection from the settings string, and the Using block closes
      ' it on success or failure. The other methods work on the caller's connection instead.
      Using scConnection As New SqlConnection(
       modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(Command, scConnection)
          ' The timeout is in seconds, instead of the default 30. A query running longer fails
          ' with a timeout that the catch wraps.
          scCommand.CommandTimeout = 15
          ' A SqlParameter can belong to only one command's collection. Passing the same
          ' SqlParameter instances into a second call therefore raises an error, which the catch
          ' below wraps.
          scCommand.Parameters.AddRange(aspParams)
          Using sdaAdapter As New SqlDataAdapter(scCommand)
            GetRecordLike = New clsDsOrderEntry
            ' The source table name "OrderEntry" makes Fill load rows into the data set's table of
            ' that name rather than into a new table named "Table".
            sdaAdapter.Fill(GetRecordLike, "OrderEntry")
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch ex As ThreadAbortException
      ' This handler has to stay before the general one. That way a thread abort is rethrown as is
      ' rather than wrapped in an ApplicationException.
      Throw
    Catch ex As Exception
      ' Every other failure, including the missing '@' check above, comes out as an
      ' ApplicationException. Its message has the original message appended, and the original is
      ' kept as InnerException.
      Throw New ApplicationException(
       "clsDbOrderEntry.GetRecord: Error retrieving data from table " &
       """OrderEntry"": " & ex.Message, ex)
    End Try

  End Function

  ''' --------------------------------------------------------------------------------
  ''' <summary>
  '''   Get a "bare bones" data row object from the database.
  ''' </summary>
  ''' <param name="scConnection">
  '''   The SqlClient.SqlConnection on which this DataTable is based.
  ''' </param>
  ''' <exception cref="System.ApplicationException"></exception>
  Friend Shared Function GetDataRow( _
    ByVal scConnection As SqlConnection _
    ) As clsDbOrderEntry.clsDrOrderEntry

    ' Nothing is returned when no row is read.
    GetDataRow = Nothing
    Try
      Const Command As String =
        "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], " &
        "[PriceSource], [Price], [QuantityOnOrder], [SalesRepID], " &
        "[Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], " &
        "[Comment], [DBTimeStamp], [DiscountReasonCodeID], " &
        "[ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], " &
        "[IsAddMoney], [VoucherID] FROM [OrderEntry]"
      ' SqlDataAdapter.Fill opens the connection if it is closed and closes it again afterwards.
      ' The caller may therefore pass scConnection open or closed, and an open one is left open.
      Using scCommand As New SqlCommand(Command, scConnection)
        scCommand.CommandTimeout = 15
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          Using dtTable As New clsDbOrderEntry.clsDtOrderEntry
            sdaAdapter.Fill(dtTable)
            ' Only the first row is kept. This method sends no WHERE or ORDER BY, so the whole
            ' table is read and the server decides which row comes first.
            If dtTable.Rows.Count > 0 Then
              ' The cast succeeds only if clsDtOrderEntry creates its rows as clsDrOrderEntry.
              ' Otherwise the InvalidCastException is wrapped by the catch.
              GetDataRow = CType(dtTable.Rows(0), clsDrOrderEntry)
            End If
          End Using
        End Using
      End Using
    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException(
       "clsDbOrderEntry.GetDataRow: Error retrieving data from table " &
       """OrderEntry"": " & ex.Message, ex)
    End Try

  End Function

  ''' --------------------------------------------------------------------------------
  ''' <summary>
  '''   Get a strongly-typed DataRow object from the database in which the
  '''   fields are set to the values in the row matching the parameters.
  ''' </summary>
  ''' <param name="scConnection">
  '''   The SqlClient.SqlConnection on which this DataTable is based.
  ''' </param>
  ''' <param name="aspParams">One or more parameters used to select rows.</param>
  ''' <remarks>
  '''   Parameters:
  '''   <list type="bullet">
  '''     <item>Are a set of name/value pairs.</item>
  '''     <item>Must begin with a '@' character in the name.</item>
  '''     <item>Values must be exact matches to the data in the referenced fields.</item>
  '''   </list>
  '''   Examples:
  '''   <code>
  '''   clsDbOrderEntry.GetDataRow(_
  '''     scConnection,_
  '''     New SqlParameter("@Cost", 1.255D))
  '''   clsDbOrderEntry.GetDataRow(_
  '''     scConnection,_
  '''     New SqlParameter("@SerialCode", "ABC123"))
  '''   </code>
  ''' </remarks>
  ''' <exception cref="System.ApplicationException">
  '''   If parameter name does not start with '@'.
  ''' </exception>
  Friend Shared Function GetDataRow( _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams As System.Data.SqlClient.SqlParameter() _
    ) As clsDbOrderEntry.clsDrOrderEntry

    GetDataRow = Nothing
    Try
      Dim alWhereCriteria As New List(Of String)
      Dim Command As String =
       "SELECT " &
       "[Cost], " &
       "[StoreID], " &
       "[ID], " &
       "[OrderID], " &
       "[ItemID], " &
       "[FullPrice], " &
       "[PriceSource], " &
       "[Price], " &
       "[QuantityOnOrder], " &
       "[SalesRepID], " &
       "[Taxable], " &
       "[DetailID], " &
       "[Description], " &
       "[QuantityRTD], " &
       "[LastUpdated], " &
       "[Comment], " &
       "[DBTimeStamp], " &
       "[DiscountReasonCodeID], " &
       "[ReturnReasonCodeID], " &
       "[TaxChangeReasonCodeID], " &
       "[TransactionTime], " &
       "[IsAddMoney], " &
       "[VoucherID] " &
       "FROM [OrderEntry]"

      For Each pParam As SqlParameter In aspParams
        If Not pParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException(
           "Parameter name missing leading '@'. " &
           "Parameter: " & pParam.ParameterName)
        End If
        ' Unlike the Like methods, strings also use "=" here, so '%' in a value is compared
        ' literally. For example, "ABC%" matches only that exact text.
        alWhereCriteria.Add(
         "[" & pParam.ParameterName.Trim("@"c) & "] = " &
         pParam.ParameterName)
      Next
      If alWhereCriteria.Count > 0 Then
        Command &= " WHERE " & Join(alWhereCriteria.ToArray, " AND ")
      End If

      Using scCommand As New SqlCommand(Command, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          Using dtTable As New clsDbOrderEntry.clsDtOrderEntry
            sdaAdapter.Fill(dtTable)
            ' If several rows match, only the first is returned. No ORDER BY is sent, so the
            ' server decides which row that is.
            If dtTable.Rows.Count > 0 Then
              GetDataRow = CType(dtTable.Rows(0), clsDrOrderEntry)
            End If
          End Using
        End Using
      End Using
    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException(
       "clsDbOrderEntry.GetDataRow: Error retrieving data from table " &
       """OrderEntry"": " & ex.Message, ex)
    End Try

  End Function

  ''' --------------------------------------------------------------------------------
  ''' <summary>
  '''   Get a strongly-typed DataRow object from the database in which the
  '''   fields are set to the values in the row matching the parameters;
  '''   allows for partial matches (LIKE handling)
  '''   on common string-type parameters.
  ''' </summary>
  ''' <param name="scConnection">
  '''   The SqlClient.SqlConnection on which this DataTable is based.
  ''' </param>
  ''' <param name="aspParams">One or more parameters used to select rows.</param>
  ''' <remarks>
  '''   Parameters:
  '''   <list type="bullet">
  '''     <item>Are a set of name/value pairs.</item>
  '''     <item>Must begin with a '@' character in the name.</item>
  '''     <item>
  '''       Values must be exact matches to the data in numeric or datetime
  '''       fields.
  '''     </item>
  '''     <item>
  '''       Can accept partial matches (LIKE handling) by providing a string
  '''       type value containing '%' wildcards.
  '''     </item>
  '''   </list>
  '''   Examples:
  '''   <code>
  '''   clsDbOrderEntry.GetDataRowLike(_
  '''     scConnection,_
  '''     New SqlParameter("@Cost", 1.255D))
  '''   clsDbOrderEntry.GetDataRowLike(_
  '''     scConnection,_
  '''     New SqlParameter("@SerialCode", "ABC%"))
  '''   </code>
  ''' </remarks>
  ''' <exception cref="System.ApplicationException">
  '''   If parameter name does not start with '@'.
  ''' </exception>
  Friend Shared Function GetDataRowLike( _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams As System.Data.SqlClient.SqlParameter() _
    ) As clsDbOrderEntry.clsDrOrderEntry

    GetDataRowLike = Nothing
    Try
      Dim alWhereCriteria As New List(Of String)
      Dim Command As String =
       "SELECT " &
       "[Cost], " &
       "[StoreID], " &
       "[ID], " &
       "[OrderID], " &
       "[ItemID], " &
       "[FullPrice], " &
       "[PriceSource], " &
       "[Price], " &
       "[QuantityOnOrder], " &
       "[SalesRepID], " &
       "[Taxable], " &
       "[DetailID], " &
       "[Description], " &
       "[QuantityRTD], " &
       "[LastUpdated], " &
       "[Comment], " &
       "[DBTimeStamp], " &
       "[DiscountReasonCodeID], " &
       "[ReturnReasonCodeID], " &
       "[TaxChangeReasonCodeID], " &
       "[TransactionTime], " &
       "[IsAddMoney], " &
       "[VoucherID] " &
       "FROM [OrderEntry]"

      For Each pParam As SqlParameter In aspParams
        If Not pParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException(
           "Parameter name missing leading '@'. " &
           "Parameter: " & pParam.ParameterName)
        End If
        ' Same rule as GetRecordLike: String values use LIKE with wildcards, and all other values,
        ' including DBNull, use "=".
        If TypeOf pParam.Value Is String Then
          ' Use LIKE for string type parameters.
          alWhereCriteria.Add(
           "[" & pParam.ParameterName.Trim("@"c) & "] LIKE " &
           pParam.ParameterName)
        Else
          alWhereCriteria.Add(
           "[" & pParam.ParameterName.Trim("@"c) & "] = " &
           pParam.ParameterName)
        End If
      Next
      If alWhereCriteria.Count > 0 Then
        Command &= " WHERE " & Join(alWhereCriteria.ToArray, " AND ")
      End If

      Using scCommand As New SqlCommand(Command, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          Using dtTable As New clsDbOrderEntry.clsDtOrderEntry
            sdaAdapter.Fill(dtTable)
            ' Only the first matching row is kept, and its position depends on the server's order
            ' because no ORDER BY is sent.
            If dtTable.Rows.Count > 0 Then
              GetDataRowLike = CType(dtTable.Rows(0), clsDrOrderEntry)
            End If
          End Using
        End Using
      End Using
    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException(
       "clsDbOrderEntry.GetDataRow: Error retrieving data from table " &
       """OrderEntry"": " & ex.Message, ex)
    End Try

  End Function

  ''' --------------------------------------------------------------------------------
  ''' <summary>
  '''   Get a strongly-typed DataRow object from the database in which the
  '''   fields are set to the values in the row matching the parameters; uses
  '''   the value of the <paramref name="intID"/> parameter to perform the matching.
  ''' </summary>
  ''' <param name="scConnection">
  '''   The SqlClient.SqlConnection on which this DataTable is based.
  ''' </param>
  Friend Shared Function GetDataRow( _
    ByVal scConnection As SqlConnection, _
    ByVal intID As Integer _
    ) As clsDbOrderEntry.clsDrOrderEntry

    GetDataRow = Nothing
    Try
      Const Command As String =
        "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], " &
        "[PriceSource], [Price], [QuantityOnOrder], [SalesRepID], " &
        "[Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], " &
        "[Comment], [DBTimeStamp], [DiscountReasonCodeID], " &
        "[ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], " &
        "[IsAddMoney], [VoucherID] FROM [OrderEntry] WHERE [ID] = @ID"
      Using scCommand As New SqlCommand(Command, scConnection)
        scCommand.CommandTimeout = 15
        ' AddWithValue infers the SQL type from the Integer, so @ID is sent as int.
        scCommand.Parameters.AddWithValue("@ID", intID)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          Using dtTable As New clsDbOrderEntry.clsDtOrderEntry
            sdaAdapter.Fill(dtTable)
            ' ID is matched with "=", so zero or one row is expected. An ID with no row returns
            ' Nothing.
            If dtTable.Rows.Count > 0 Then
              GetDataRow = CType(dtTable.Rows(0), clsDrOrderEntry)
            End If
          End Using
        End Using
      End Using
    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException(
       "clsDbOrderEntry.GetDataRow: Error retrieving data from table " &
       """OrderEntry"": " & ex.Message, ex)
    End Try

  End Function
  ''' --------------------------------------------------------------------------------
  ''' <summary>
  '''   Get a strongly-typed DataTable object from the database "as is."
  ''' </summary>
  ''' <param name="scConnection">
  '''   The SqlClient.SqlConnection on which this DataTable is based.
  ''' </param>
  Friend Shared Function GetDataTable( _
    ByVal scConnection As SqlConnection _
    ) As clsDbOrderEntry.clsDtOrderEntry

    Try
      Const Command As String =
        "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], " &
        "[PriceSource], [Price], [QuantityOnOrder], [SalesRepID], " &
        "[Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], " &
        "[Comment], [DBTimeStamp], [DiscountReasonCodeID], " &
        "[ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], " &
        "[IsAddMoney], [VoucherID] FROM [OrderEntry]"
      Using scCommand As New SqlCommand(Command, scConnection)
        scCommand.CommandTimeout = 15
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          GetDataTable = New clsDbOrderEntry.clsDtOrderEntry
          ' With no WHERE clause, every row of OrderEntry is loaded into the returned table.
          sdaAdapter.Fill(GetDataTable)
        End Using
      End Using
    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException(
       "clsDbOrderEntry.GetDataTable: Error retrieving data from table " &
       """OrderEntry"": " & ex.Message, ex)
    End Try

  End Function

  ''' --------------------------------------------------------------------------------
  ''' <summary>
  '''   Get a strongly-typed DataTable object from the database "as is."
  ''' </summary>
  ''' <exception cref="System.ApplicationException"></exception>
  Friend Shared Function GetDataTableSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection _
    ) As clsDbOrderEntry.clsDtOrderEntry

    Try
      ' The sort text is concatenated straight into the SQL. Only letters, digits, '_',
      ' whitespace, square brackets, commas and periods pass; quotes, semicolons, dashes and
      ' parentheses are rejected. For example, "[OrderID], [ID] DESC" passes. An empty string also
      ' passes and leaves "ORDER BY" with nothing after it, which the server rejects and the catch
      ' wraps.
      If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
        Throw New ApplicationException(
         "Invalid sort expression: " & strOrderBy)
      End If

      Dim Command As String =
        "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice], " &
        "[PriceSource], [Price], [QuantityOnOrder], [SalesRepID], " &
        "[Taxable], [DetailID], [Description], [QuantityRTD], [LastUpdated], " &
        "[Comment], [DBTimeStamp], [DiscountReasonCodeID], " &
        "[ReturnReasonCodeID], [TaxChangeReasonCodeID], [TransactionTime], " &
        "[IsAddMoney], [VoucherID] FROM [OrderEntry] ORDER BY " & strOrderBy

      Using scCommand As New SqlCommand(Command, scConnection)
        scCommand.CommandTimeout = 15
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          GetDataTableSort = New clsDbOrderEntry.clsDtOrderEntry
          sdaAdapter.Fill(GetDataTableSort)
        End Using
      End Using
    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException(
       "clsDbOrderEntry.GetDataTable: Error retrieving data from table " &
       """OrderEntry"": " & ex.Message, ex)
    End Try

  End Function

  ''' --------------------------------------------------------------------------------
  ''' <summary>
  '''   Get a strongly-typed DataTable object from the database with only those
  '''   rows matching the parameters.
  ''' </summary>
  ''' <param name="scConnection">
  '''   The SqlClient.SqlConnection on which this DataTable is based.
  ''' </param>
  ''' <param name="aspParams">One or more parameters used to select rows.</param>
  ''' <remarks>
  '''   Parameters:
  '''   <list type="bullet">
  '''     <item>Are a set of name/value pairs.</item>
  '''     <item>Must begin with a '@' character in the name.</item>
  '''     <item>Values must be exact matches to the data in the referenced fields.</item>
  '''   </list>
  '''   Examples:
  '''   <code>
  '''   Dim dtData as clsDbOrderEntry.clsDtOrderEntry = _
  '''     clsDbOrderEntry.GetDataTable(_
  '''       scConnection,_
  '''       New SqlParameter("@Cost", 1.255D))
  '''   Dim drData as clsDbOrderEntry.clsDrOrderEntry = _
  '''     clsDbOrderEntry.GetDataRow(_
  '''       scConnection,_
  '''       New SqlParameter("@SerialCode", "ABC123"))
  '''   </code>
  ''' </remarks>
  ''' <exception cref="System.ApplicationException">
  '''   If parameter name does not start with '@'.
  ''' </exception>
  Friend Shared Function GetDataTable( _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams As System.Data.SqlClient.SqlParameter() _
    ) As clsDbOrderEntry.clsDtOrderEntry

    Try
      Dim alWhereCriteria As New List(Of String)
      Dim Command As String =
       "SELECT " &
       "[Cost], " &
       "[StoreID], " &
       "[ID], " &
       "[OrderID], " &
       "[ItemID], " &
       "[FullPrice], " &
       "[PriceSource], " &
       "[Price], " &
       "[QuantityOnOrder], " &
       "[SalesRepID], " &
       "[Taxable], " &
       "[DetailID], " &
       "[Description], " &
       "[QuantityRTD], " &
       "[LastUpdated], " &
       "[Comment], " &
       "[DBTimeStamp], " &
       "[DiscountReasonCodeID], " &
       "[ReturnReasonCodeID], " &
       "[TaxChangeReasonCodeID], " &
       "[TransactionTime], " &
       "[IsAddMoney], " &
       "[VoucherID] " &
       "FROM [OrderEntry]"

      For Each pParam As SqlParameter In aspParams
        If Not pParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException(
           "Parameter name missing leading '@'. " &
           "Parameter: " & pParam.ParameterName)
        End If
        ' Exact matches only: string values use "=" as well, so wildcards in them are compared
        ' literally.
        alWhereCriteria.Add(
         "[" & pParam.ParameterName.Trim("@"c) & "] = " &
         pParam.ParameterName)
      Next
      If alWhereCriteria.Count > 0 Then
        Command &= " WHERE " & Join(alWhereCriteria.ToArray, " AND ")
      End If

      Using scCommand As New SqlCommand(Command, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          GetDataTable = New clsDbOrderEntry.clsDtOrderEntry()
          sdaAdapter.Fill(GetDataTable)
        End Using
      End Using
    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException(
       "clsDbOrderEntry.GetDataTable: Error retrieving data from table " &
       """OrderEntry"": " & ex.Message, ex)
    End Try

  End Function

  ''' --------------------------------------------------------------------------------
  ''' <summary>
  '''   Get a strongly-typed DataTable object from the database with only those
  '''   rows matching the parameters.
  ''' </summary>
  ''' <param name="scConnection">
  '''   The SqlClient.SqlConnection on which this DataTable is based.
  ''' </param>
  ''' <exception cref="System.ApplicationException"></exception>
  Friend Shared Function GetDataTableSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams As System.Data.SqlClient.SqlParameter() _
    ) As clsDbOrderEntry.clsDtOrderEntry

    Try
      Dim alWhereCriteria As New List(Of String)
      Dim Command As String =
       "SELECT " &
       "[Cost], " &
       "[StoreID], " &
       "[ID], " &
       "[OrderID], " &
       "[ItemID], " &
       "[FullPrice], " &
       "[PriceSource], " &
       "[Price], " &
       "[QuantityOnOrder], " &
       "[SalesRepID], " &
       "[Taxable], " &
       "[DetailID], " &
       "[Description], " &
       "[QuantityRTD], " &
       "[LastUpdated], " &
       "[Comment], " &
       "[DBTimeStamp], " &
       "[DiscountReasonCodeID], " &
       "[ReturnReasonCodeID], " &
       "[TaxChangeReasonCodeID], " &
       "[TransactionTime], " &
       "[IsAddMoney], " &
       "[VoucherID] " &
       "FROM [OrderEntry]"

      For Each pParam As SqlParameter In aspParams
        If Not pParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException(
           "Parameter name missing leading '@'. " &
           "Parameter: " & pParam.ParameterName)
        End If
        alWhereCriteria.Add(
         "[" & pParam.ParameterName.Trim("@"c) & "] = " &
         pParam.ParameterName)
      Next
      If alWhereCriteria.Count > 0 Then
        Command &= " WHERE " & Join(alWhereCriteria.ToArray, " AND ")
      End If

      ' Same character rule as the other sort method. It is checked after the WHERE clause is
      ' built, but a rejected expression still throws before anything reaches the server.
      If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
        Throw New ApplicationException(
         "Invalid sort expression: " & strOrderBy)
      End If
      ' SQL requires ORDER BY after WHERE, so this append has to stay after the criteria are
      ' joined.
      Command &= " ORDER BY " & strOrderBy

      Using scCommand As New SqlCommand(Command, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          GetDataTableSort = New clsDbOrderEntry.clsDtOrderEntry()
          sdaAdapter.Fill(GetDataTableSort)
        End Using
      End Using
    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException(
       "clsDbOrderEntry.GetDataTable: Error retrieving data from table " &
       """OrderEntry"": " & ex.Message, ex)
    End Try

  End Function

  ''' --------------------------------------------------------------------------------
  ''' <summary>
  '''   Get a strongly-typed DataTable object from the database with only those
  '''   rows matching the parameters; allows for partial matches (LIKE handling)
  '''   on common string-type parameters.
  ''' </summary>
  ''' <param name="scConnection">
  '''   The SqlClient.SqlConnection on which this DataTable is based.
  ''' </param>
  ''' <param name="aspParams">One or more parameters used to select rows.</param>
  ''' <remarks>
  '''   Parameters:
  '''   <list type="bullet">
  '''     <item>Are a set of name/value pairs.</item>
  '''     <item>Must begin with a '@' character in the name.</item>
  '''     <item>
  '''       Values must be exact matches to the data in numeric or datetime
  '''       fields.
  '''     </item>
  '''     <item>
  '''       Can accept partial matches (LIKE handling) by providing a string
  '''       type value containing '%' wildcards.
  '''     </item>
  '''   </list>
  '''   Examples:
  '''   <code>
  '''   Dim dtData as clsDbOrderEntry.clsDtOrderEntry = _
  '''     clsDbOrderEntry.GetDataTableLike(_
  '''       scConnection,_
  '''       New SqlParameter("@Cost", 1.255D))
  '''   Dim drData as clsDbOrderEntry.clsDrOrderEntry = _
  '''     clsDbOrderEntry.GetDataRowLike(_
  '''       scConnection,_
  '''       New SqlParameter("@SerialCode", "ABC%"))
  '''   </code>
  ''' </remarks>
  ''' <exception cref="System.ApplicationException">
  '''   If parameter name does not start with '@'.
  ''' </exception>
  Friend Shared Function GetDataTableLike( _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams As System.Data.SqlClient.SqlParameter() _
    ) As clsDbOrderEntry.clsDtOrderEntry

    Try
      Dim alWhereCriteria As New List(Of String)
      Dim Command As String =
       "SELECT " &
       "[Cost], " &
       "[StoreID], " &
       "[ID], " &
       "[OrderID], " &
       "[ItemID], " &
       "[FullPrice], " &
       "[PriceSource], " &
       "[Price], " &
       "[QuantityOnOrder], " &
       "[SalesRepID], " &
       "[Taxable], " &
       "[DetailID], " &
       "[Description], " &
       "[QuantityRTD], " &
       "[LastUpdated], " &
       "[Comment], " &
       "[DBTimeStamp], " &
       "[DiscountReasonCodeID], " &
       "[ReturnReasonCodeID], " &
       "[TaxChangeReasonCodeID], " &
       "[TransactionTime], " &
       "[IsAddMoney], " &
       "[VoucherID] " &
       "FROM [OrderEntry]"

      For Each pParam As SqlParameter In aspParams
        If Not pParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException(
           "Parameter name missing leading '@'. " &
           "Parameter: " & pParam.ParameterName)
        End If
        ' String values use LIKE and all others use "=". A DBNull value therefore takes the "="
        ' branch and matches no row.
        If TypeOf pParam.Value Is String Then
          ' Use LIKE for string type parameters.
          alWhereCriteria.Add(
           "[" & pParam.ParameterName.Trim("@"c) & "] LIKE " &
           pParam.ParameterName)
        Else
          alWhereCriteria.Add(
           "[" & pParam.ParameterName.Trim("@"c) & "] = " &
           pParam.ParameterName)
        End If
      Next
      If alWhereCriteria.Count > 0 Then
        Command &= " WHERE " & Join(alWhereCriteria.ToArray, " AND ")
      End If

      Using scCommand As New SqlCommand(Command, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        ' The adapter opens a closed connection for the fill and closes it again, leaving an
        ' already open connection open.
        Using sdaAdapter As New SqlDataAdapter(scCommand)
          GetDataTableLike = New clsDbOrderEntry.clsDtOrderEntry
          sdaAdapter.Fill(GetDataTableLike)
        End Using
      End Using
    Catch ex As ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException(
       "clsDbOrderEntry.GetDataTable: Error retrieving data from table " &
       """OrderEntry"": " & ex.Message, ex)
    End Try

  End Function

End Class
