Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbOrderEntry

  '''--------------------------------------------------------------------------
  ''' <summary>
  '''   Gets data from the OrderEntry table. </summary>
  ''' <param name="strOrderBy">
  '''   Order the results with this ORDER BY SQL clause </param>
  ''' <param name="scConnection">
  '''   Connection to use when querying the database </param>
  ''' <param name="aspParams">
  '''   SQL parameters to filter on.  Each parameter name is the "@" sign
  '''   followed by a column name.  A string value adds "Column LIKE @Column"
  '''   to the SQL WHERE clause, any other value adds "Column = @Column".  All
  '''   parameters must begin with the "@" sign else an exception will be
  '''   thrown </param>
  ''' <returns>
  '''   A populated clsDtOrderEntry object </returns>
  ''' <exception cref="ApplicationException">
  '''   Thrown if an error retrieving data </exception>
  '''--------------------------------------------------------------------------
  Friend Shared Function GetDataTableLikeSort( _
      ByVal  strOrderBy As String, _
      ByVal  scConnection As System.Data.SqlClient.SqlConnection, _
      ByVal  ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
      ) As clsDbOrderEntry.clsDtOrderEntry  ' From SQL table OrderEntry

    ' Every failure inside this block, including the missing-"@" check below, leaves as an
    ' ApplicationException that carries the original exception as InnerException.
    Try

      Dim strSql As String
      Dim lstWhere As New List(Of String)

      'Enumerate through the clauses from the array of SQL parameters and
      '  transfer them into the WHERE clause for the SQL statement
      strSql = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], [FullPrice]" & _
          ", [PriceSource], [Price], [QuantityOnOrder], [SalesRepID], [Taxable]" & _
          ", [DetailID], [Description], [QuantityRTD], [LastUpdated], [Comment]" & _
          ", [DBTimeStamp], [DiscountReasonCodeID], [ReturnReasonCodeID], " & _
          "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], [VoucherID] " & _
          "FROM [OrderEntry]"

      ' All names are checked before any command is built, so a bad name fails the call before the
      ' database is touched. An empty array adds no condition, and every row is returned.
      For Each spThis As SqlParameter In aspParams
        ' The name is used twice. With the "@" removed it is the column, and as written it is the
        ' placeholder, so apart from the sign it must match a column exactly.
        If Not spThis.ParameterName.StartsWith("@") Then
          ' This throw is caught by the general handler below and wrapped again, so callers find
          ' this message in the InnerException.
          Throw New ApplicationException("Parameter name missing leading '@'" & _
              ". Parameter: " & spThis.ParameterName)
        ElseIf TypeOf spThis.Value Is String Then
          ' Trim removes "@" from both ends of the name. For example, "@Description" with the
          ' value "%gift%" gives "[Description] LIKE @Description". A string with no % or _
          ' matches only that exact text.
          lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & _
              "] LIKE " & spThis.ParameterName)
        Else
          ' Numbers, dates, booleans and DBNull are not Strings, so they always take this branch
          ' and compare with =. Under the usual ANSI_NULLS setting, "= NULL" matches no rows.
          lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & _
              "] = " & spThis.ParameterName)
        End If
      Next

      ' Without this check, an empty list would leave a bare WHERE in the statement and cause a
      ' syntax error.
      If lstWhere.Count > 0 Then
        ' The conditions are joined with AND, so a row must satisfy every parameter. For example,
        ' @StoreID = 1 and @Description = "Gift%" give "WHERE [StoreID] = @StoreID AND
        ' [Description] LIKE @Description".
        strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      ' The sort text goes into the SQL as written and is not a parameter, so it must be a valid
      ' ORDER BY list such as "[OrderID], [ID]". An empty string leaves a dangling ORDER BY, and
      ' the query fails.
      strSql &= " ORDER BY " & strOrderBy

      Using scCommand As New System.Data.SqlClient.SqlCommand( _
          strSql, scConnection)
        ' The timeout is in seconds, half the ADO.NET default of 30, so a slow query fails sooner.
        scCommand.CommandTimeout = 15
        ' The caller's parameter objects are attached as they are. A SqlParameter already held by
        ' another command's collection is rejected, so each call needs parameters of its own.
        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter( _
            scCommand)

          Dim dtData As New clsDtOrderEntry
          ' Fill opens a closed connection and closes it again afterwards, but leaves an already
          ' open connection open. If no rows match, the table comes back empty rather than raising
          ' an error.
          sdaAdapter.Fill(dtData)

          ' The rows are already copied into the table, so disposing the adapter and the command
          ' on the way out does not affect the result.
          Return dtData

        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      ' This is caught ahead of the general handler so that a thread abort is not wrapped in an
      ' ApplicationException.
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
          "clsDbOrderEntry.GetDataTable: Error retrieving " & _
          "data from table ""OrderEntry""" & ": " & ex.Message, ex)
    End Try

  End Function  ' GetDataTableLikeSort

  '''--------------------------------------------------------------------------
  ''' <summary>
  '''   Gets data from the OrderEntry table. </summary>
  ''' <param name="scConnection">
  '''   Connection to use when querying the database </param>
  ''' <param name="intID">
  '''   ID of the record to retrieve </param>
  ''' <returns>
  '''   A populated clsDtOrderEntry object </returns>
  ''' <exception cref="ApplicationException">
  '''   Thrown if an error retrieving data </exception>
  '''--------------------------------------------------------------------------
  Friend Shared Function GetDataTable( _
      ByVal scConnection As System.Data.SqlClient.SqlConnection, _
      ByVal intID As Integer _
      ) As clsDbOrderEntry.clsDtOrderEntry  ' From SQL table OrderEntry

    Try

      Dim strSql As String

      ' The column list is the same in every query of this class. Fill maps result columns to
      ' table columns by name, so a change here belongs in all of the queries.
      strSql = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], " & _
          "[FullPrice], [PriceSource], [Price], [QuantityOnOrder], " & _
          "[SalesRepID], [Taxable], [DetailID], [Description], " & _
          "[QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
          "[DiscountReasonCodeID], [ReturnReasonCodeID], " & _
          "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
          "[VoucherID] " & _
          "FROM [OrderEntry] " & _
          "WHERE [ID] = @ID"

      Using scCommand As New System.Data.SqlClient.SqlCommand( _
          strSql, scConnection)
        scCommand.CommandTimeout = 15
        ' AddWithValue infers the SQL type from the Integer, which gives an int parameter.
        scCommand.Parameters.AddWithValue("@ID", intID)

        Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter( _
            scCommand)

          Dim dtData As New clsDtOrderEntry
          ' If no row has this ID, the table comes back empty, not Nothing.
          sdaAdapter.Fill(dtData)

          Return dtData

        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
          "clsDbOrderEntry.GetDataTable: Error retrieving " & _
          "data from table ""OrderEntry""" & ": " & ex.Message, ex)
    End Try

  End Function  ' GetDataTable

  '''--------------------------------------------------------------------------
  ''' <summary>
  '''   Gets data from the OrderEntry table. </summary>
  ''' <param name="strOrderBy">
  '''   Order the results with this ORDER BY SQL clause </param>
  ''' <param name="scConnection">
  '''   Connection to use when querying the database </param>
  ''' <param name="intID">
  '''   ID of the record to retrieve </param>
  ''' <returns>
  '''   A populated clsDtOrderEntry object </returns>
  ''' <exception cref="ApplicationException">
  '''   Thrown if an error retrieving data </exception>
  '''--------------------------------------------------------------------------
  Friend Shared Function GetDataTableSort( _
      ByVal  strOrderBy As String, _
      ByVal scConnection As System.Data.SqlClient.SqlConnection, _
      ByVal intID As Integer _
      ) As clsDbOrderEntry.clsDtOrderEntry  ' From SQL table OrderEntry

    Try

      Dim strSql As String

      ' The sort text is appended after the WHERE clause as plain SQL. It follows the same rules
      ' as in GetDataTableLikeSort.
      strSql = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], " & _
          "[FullPrice], [PriceSource], [Price], [QuantityOnOrder], " & _
          "[SalesRepID], [Taxable], [DetailID], [Description], " & _
          "[QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
          "[DiscountReasonCodeID], [ReturnReasonCodeID], " & _
          "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
          "[VoucherID] " & _
          "FROM [OrderEntry] " & _
          "WHERE [ID] = @ID " & _
          "ORDER BY " & strOrderBy

      Using scCommand As New System.Data.SqlClient.SqlCommand( _
          strSql, scConnection)
        scCommand.CommandTimeout = 15
        ' The ID placeholder is the only parameter here; the sort text is not passed as one.
        scCommand.Parameters.AddWithValue("@ID", intID)

        Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter( _
            scCommand)

          Dim dtData As New clsDtOrderEntry
          sdaAdapter.Fill(dtData)

          Return dtData

        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
          "clsDbOrderEntry.GetDataTable: Error retrieving " & _
          "data from table ""OrderEntry""" & ": " & ex.Message, ex)
    End Try

  End Function  ' GetDataTableSort


  '''--------------------------------------------------------------------------
  ''' <summary>
  '''   Gets data from the OrderEntry table. </summary>
  ''' <param name="scConnection">
  '''   Connection to use when querying the database </param>
  ''' <returns>
  '''   A populated clsDsOrderEntry object </returns>
  ''' <exception cref="ApplicationException">
  '''   Thrown if an error retrieving data </exception>
  '''--------------------------------------------------------------------------
  Friend Shared Function GetDataSet( _
      ByVal scConnection As System.Data.SqlClient.SqlConnection _
      ) As clsDsOrderEntry  ' From SQL table OrderEntry

    Try

      Dim strSql As String

      ' There is no WHERE clause, so every row in OrderEntry is read into memory.
      strSql = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], " & _
          "[FullPrice], [PriceSource], [Price], [QuantityOnOrder], " & _
          "[SalesRepID], [Taxable], [DetailID], [Description], " & _
          "[QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
          "[DiscountReasonCodeID], [ReturnReasonCodeID], " & _
          "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
          "[VoucherID] " & _
          "FROM [OrderEntry]"

      Using scCommand As New System.Data.SqlClient.SqlCommand( _
          strSql, scConnection)
        scCommand.CommandTimeout = 15

        Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter( _
            scCommand)

          Dim dsData As New clsDsOrderEntry
          ' The rows go into the data set's table named "OrderEntry", so callers must read them
          ' under that name.
          sdaAdapter.Fill(dsData, "OrderEntry")

          Return dsData

        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
          "clsDbOrderEntry.GetDataSet: Error retrieving " & _
          "data from table ""OrderEntry""" & ": " & ex.Message, ex)
    End Try

  End Function  ' GetDataSet

  '''--------------------------------------------------------------------------
  ''' <summary>
  '''   Gets data from the OrderEntry table. </summary>
  ''' <param name="strOrderBy">
  '''   Order the results with this ORDER BY SQL clause </param>
  ''' <param name="scConnection">
  '''   Connection to use when querying the database </param>
  ''' <returns>
  '''   A populated clsDsOrderEntry object </returns>
  ''' <exception cref="ApplicationException">
  '''   Thrown if an error retrieving data </exception>
  '''--------------------------------------------------------------------------
  Friend Shared Function GetDataSetSort( _
      ByVal  strOrderBy As String, _
      ByVal scConnection As System.Data.SqlClient.SqlConnection _
      ) As clsDsOrderEntry  ' From SQL table OrderEntry

    Try

      Dim strSql As String

      ' The ORDER BY list follows FROM directly because this method never adds a filter.
      strSql = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], " & _
          "[FullPrice], [PriceSource], [Price], [QuantityOnOrder], " & _
          "[SalesRepID], [Taxable], [DetailID], [Description], " & _
          "[QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
          "[DiscountReasonCodeID], [ReturnReasonCodeID], " & _
          "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
          "[VoucherID] " & _
          "FROM [OrderEntry] " & _
          "ORDER BY " & strOrderBy

      Using scCommand As New System.Data.SqlClient.SqlCommand( _
          strSql, scConnection)
        scCommand.CommandTimeout = 15

        Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter( _
            scCommand)

          Dim dsData As New clsDsOrderEntry
          ' The same table name is used as in the other data set methods, so callers find the rows
          ' in the same place.
          sdaAdapter.Fill(dsData, "OrderEntry")

          Return dsData

        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
          "clsDbOrderEntry.GetDataSet: Error retrieving " & _
          "data from table ""OrderEntry""" & ": " & ex.Message, ex)
    End Try

  End Function  ' GetDataSetSort

  '''--------------------------------------------------------------------------
  ''' <summary>
  '''   Gets data from the OrderEntry table. </summary>
  ''' <param name="scConnection">
  '''   Connection to use when querying the database </param>
  ''' <param name="aspParams">
  '''   SQL parameters to filter on.  Each parameter name is the "@" sign
  '''   followed by a column name, and adds "Column = @Column" to the SQL
  '''   WHERE clause.  All parameters must begin with the "@" sign else an
  '''   exception will be thrown </param>
  ''' <returns>
  '''   A populated clsDsOrderEntry object </returns>
  ''' <exception cref="ApplicationException">
  '''   Thrown if an error retrieving data </exception>
  '''--------------------------------------------------------------------------
  Friend Shared Function GetDataSet( _
      ByVal scConnection As System.Data.SqlClient.SqlConnection, _
      ByVal  ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
      ) As clsDsOrderEntry  ' From SQL table OrderEntry

    Try

      Dim strSql As String
      Dim lstWhere As New List(Of String)

      'Enumerate through the clauses from the array of SQL parameters and
      '  transfer them into the WHERE clause for the SQL statement
      strSql = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], " & _
          "[FullPrice], [PriceSource], [Price], [QuantityOnOrder], " & _
          "[SalesRepID], [Taxable], [DetailID], [Description], " & _
          "[QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
          "[DiscountReasonCodeID], [ReturnReasonCodeID], " & _
          "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
          "[VoucherID] " & _
          "FROM [OrderEntry]"

      ' Every value here is compared with =, strings included. Unlike the Like methods, % and _
      ' are matched as literal characters.
      For Each spThis As SqlParameter In aspParams
        If Not spThis.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'" & _
              ". Parameter: " & spThis.ParameterName)
        Else
          ' For example, "@ItemID" becomes "[ItemID] = @ItemID". The placeholder keeps its "@" so
          ' it matches the parameter added to the command below.
          lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & _
              "] = " & spThis.ParameterName)
        End If
      Next

      ' With no parameters, the WHERE clause is left out and every row is returned.
      If lstWhere.Count > 0 Then
        strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      Using scCommand As New System.Data.SqlClient.SqlCommand( _
          strSql, scConnection)
        scCommand.CommandTimeout = 15
        ' These must be the same objects whose names built the WHERE clause, or the placeholders
        ' go unbound and the query fails.
        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter( _
            scCommand)

          Dim dsData As New clsDsOrderEntry
          sdaAdapter.Fill(dsData, "OrderEntry")

          Return dsData

        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      ' The thread abort is kept out of the wrapping done by the next handler.
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
          "clsDbOrderEntry.GetDataSet: Error retrieving " & _
          "data from table ""OrderEntry""" & ": " & ex.Message, ex)
    End Try

  End Function  ' GetDataSet

  '''--------------------------------------------------------------------------
  ''' <summary>
  '''   Gets data from the OrderEntry table. </summary>
  ''' <param name="strOrderBy">
  '''   Order the results with this ORDER BY SQL clause </param>
  ''' <param name="scConnection">
  '''   Connection to use when querying the database </param>
  ''' <param name="aspParams">
  '''   SQL parameters to filter on.  Each parameter name is the "@" sign
  '''   followed by a column name, and adds "Column = @Column" to the SQL
  '''   WHERE clause.  All parameters must begin with the "@" sign else an
  '''   exception will be thrown </param>
  ''' <returns>
  '''   A populated clsDsOrderEntry object </returns>
  ''' <exception cref="ApplicationException">
  '''   Thrown if an error retrieving data </exception>
  '''--------------------------------------------------------------------------
  Friend Shared Function GetDataSetSort( _
      ByVal  strOrderBy As String, _
      ByVal scConnection As System.Data.SqlClient.SqlConnection, _
      ByVal  ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
      ) As clsDsOrderEntry  ' From SQL table OrderEntry

    Try

      Dim strSql As String
      Dim lstWhere As New List(Of String)

      'Enumerate through the clauses from the array of SQL parameters and
      '  transfer them into the WHERE clause for the SQL statement
      strSql = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], " & _
          "[FullPrice], [PriceSource], [Price], [QuantityOnOrder], " & _
          "[SalesRepID], [Taxable], [DetailID], [Description], " & _
          "[QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
          "[DiscountReasonCodeID], [ReturnReasonCodeID], " & _
          "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
          "[VoucherID] " & _
          "FROM [OrderEntry]"

      ' This filter uses equality only; strings are not pattern-matched here.
      For Each spThis As SqlParameter In aspParams
        If Not spThis.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'" & _
              ". Parameter: " & spThis.ParameterName)
        Else
          lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & _
              "] = " & spThis.ParameterName)
        End If
      Next

      If lstWhere.Count > 0 Then
        strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      ' The sort text comes after the optional WHERE clause, so it is valid with or without
      ' filters.
      strSql &= " ORDER BY " & strOrderBy

      Using scCommand As New System.Data.SqlClient.SqlCommand( _
          strSql, scConnection)
        scCommand.CommandTimeout = 15
        ' Each placeholder in the WHERE clause is bound by the parameter of the same name.
        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter( _
            scCommand)

          Dim dsData As New clsDsOrderEntry
          sdaAdapter.Fill(dsData, "OrderEntry")

          Return dsData

        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
          "clsDbOrderEntry.GetDataSet: Error retrieving " & _
          "data from table ""OrderEntry""" & ": " & ex.Message, ex)
    End Try

  End Function  ' GetDataSetSort

  '''--------------------------------------------------------------------------
  ''' <summary>
  '''   Gets data from the OrderEntry table. </summary>
  ''' <param name="scConnection">
  '''   Connection to use when querying the database </param>
  ''' <param name="aspParams">
  '''   SQL parameters to filter on.  Each parameter name is the "@" sign
  '''   followed by a column name.  A string value adds "Column LIKE @Column"
  '''   to the SQL WHERE clause, any other value adds "Column = @Column".  All
  '''   parameters must begin with the "@" sign else an exception will be
  '''   thrown </param>
  ''' <returns>
  '''   A populated clsDsOrderEntry object </returns>
  ''' <exception cref="ApplicationException">
  '''   Thrown if an error retrieving data </exception>
  '''--------------------------------------------------------------------------
  Friend Shared Function GetDataSetLike( _
      ByVal scConnection As System.Data.SqlClient.SqlConnection, _
      ByVal  ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
      ) As clsDsOrderEntry  ' From SQL table OrderEntry

    Try

      Dim strSql As String
      Dim lstWhere As New List(Of String)

      'Enumerate through the clauses from the array of SQL parameters and
      '  transfer them into the WHERE clause for the SQL statement
      strSql = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], " & _
          "[FullPrice], [PriceSource], [Price], [QuantityOnOrder], " & _
          "[SalesRepID], [Taxable], [DetailID], [Description], " & _
          "[QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
          "[DiscountReasonCodeID], [ReturnReasonCodeID], " & _
          "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
          "[VoucherID] " & _
          "FROM [OrderEntry]"

      ' Choosing between LIKE and = depends only on the runtime type of each Value, not on the
      ' parameter's SqlDbType.
      For Each spThis As SqlParameter In aspParams
        If Not spThis.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'" & _
              ". Parameter: " & spThis.ParameterName)
        ElseIf TypeOf spThis.Value Is String Then
          ' A string value is a pattern, so a literal % or _ in the text acts as a wildcard unless
          ' it is escaped in the value.
          lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & _
              "] LIKE " & spThis.ParameterName)
        Else
          lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & _
              "] = " & spThis.ParameterName)
        End If
      Next

      If lstWhere.Count > 0 Then
        ' The conditions are joined with AND, so adding a parameter can only narrow the result.
        strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      Using scCommand As New System.Data.SqlClient.SqlCommand( _
          strSql, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter( _
            scCommand)

          Dim dsData As New clsDsOrderEntry
          sdaAdapter.Fill(dsData, "OrderEntry")

          Return dsData

        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
          "clsDbOrderEntry.GetDataSet: Error retrieving " & _
          "data from table ""OrderEntry""" & ": " & ex.Message, ex)
    End Try

  End Function  ' GetDataSetLike

  '''--------------------------------------------------------------------------
  ''' <summary>
  '''   Gets data from the OrderEntry table. </summary>
  ''' <param name="strOrderBy">
  '''   Order the results with this ORDER BY SQL clause </param>
  ''' <param name="scConnection">
  '''   Connection to use when querying the database </param>
  ''' <param name="aspParams">
  '''   SQL parameters to filter on.  Each parameter name is the "@" sign
  '''   followed by a column name.  A string value adds "Column LIKE @Column"
  '''   to the SQL WHERE clause, any other value adds "Column = @Column".  All
  '''   parameters must begin with the "@" sign else an exception will be
  '''   thrown </param>
  ''' <returns>
  '''   A populated clsDsOrderEntry object </returns>
  ''' <exception cref="ApplicationException">
  '''   Thrown if an error retrieving data </exception>
  '''--------------------------------------------------------------------------
  Friend Shared Function GetDataSetLikeSort( _
      ByVal  strOrderBy As String, _
      ByVal scConnection As System.Data.SqlClient.SqlConnection, _
      ByVal  ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
      ) As clsDsOrderEntry  ' From SQL table OrderEntry

    Try

      Dim strSql As String
      Dim lstWhere As New List(Of String)

      'Enumerate through the clauses from the array of SQL parameters and
      '  transfer them into the WHERE clause for the SQL statement
      strSql = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], " & _
          "[FullPrice], [PriceSource], [Price], [QuantityOnOrder], " & _
          "[SalesRepID], [Taxable], [DetailID], [Description], " & _
          "[QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
          "[DiscountReasonCodeID], [ReturnReasonCodeID], " & _
          "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
          "[VoucherID] " & _
          "FROM [OrderEntry]"

      ' The type of each Value decides the operator. A string becomes a LIKE pattern, and anything
      ' else is compared with =.
      For Each spThis As SqlParameter In aspParams
        If Not spThis.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'" & _
              ". Parameter: " & spThis.ParameterName)
        ElseIf TypeOf spThis.Value Is String Then
          lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & _
              "] LIKE " & spThis.ParameterName)
        Else
          lstWhere.Add("[" & spThis.ParameterName.Trim("@"c) & _
              "] = " & spThis.ParameterName)
        End If
      Next

      If lstWhere.Count > 0 Then
        strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      ' ORDER BY must come after the WHERE clause, so it is appended only once the filters are in
      ' place.
      strSql &= " ORDER BY " & strOrderBy

      Using scCommand As New System.Data.SqlClient.SqlCommand( _
          strSql, scConnection)
        scCommand.CommandTimeout = 15
        ' Attaching the caller's parameters lets the database see the values separately from the
        ' SQL text.
        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter( _
            scCommand)

          Dim dsData As New clsDsOrderEntry
          sdaAdapter.Fill(dsData, "OrderEntry")

          Return dsData

        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
          "clsDbOrderEntry.GetDataSet: Error retrieving " & _
          "data from table ""OrderEntry""" & ": " & ex.Message, ex)
    End Try

  End Function  ' GetDataSetLikeSort

  '''--------------------------------------------------------------------------
  ''' <summary>
  '''   Gets data from the OrderEntry table. </summary>
  ''' <param name="scConnection">
  '''   Connection to use when querying the database </param>
  ''' <param name="intID">
  '''   ID of the record to retrieve </param>
  ''' <returns>
  '''   A populated clsDsOrderEntry object </returns>
  ''' <exception cref="ApplicationException">
  '''   Thrown if an error retrieving data </exception>
  '''--------------------------------------------------------------------------
  Friend Shared Function GetDataSet( _
      ByVal scConnection As System.Data.SqlClient.SqlConnection, _
      ByVal intID As Integer _
      ) As clsDsOrderEntry  ' From SQL table OrderEntry

    Try

      Dim strSql As String

      strSql = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], " & _
          "[FullPrice], [PriceSource], [Price], [QuantityOnOrder], " & _
          "[SalesRepID], [Taxable], [DetailID], [Description], " & _
          "[QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
          "[DiscountReasonCodeID], [ReturnReasonCodeID], " & _
          "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
          "[VoucherID] " & _
          "FROM [OrderEntry] " & _
          "WHERE [ID] = @ID"

      Using scCommand As New System.Data.SqlClient.SqlCommand( _
          strSql, scConnection)
        scCommand.CommandTimeout = 15
        ' The same @ID placeholder name is used in the SQL above; renaming one without the other
        ' leaves it unbound.
        scCommand.Parameters.AddWithValue("@ID", intID)

        Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter( _
            scCommand)

          Dim dsData As New clsDsOrderEntry
          ' If no row has this ID, the data set's OrderEntry table holds zero rows instead of
          ' being missing.
          sdaAdapter.Fill(dsData, "OrderEntry")

          Return dsData

        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
          "clsDbOrderEntry.GetDataSet: Error retrieving " & _
          "data from table ""OrderEntry""" & ": " & ex.Message, ex)
    End Try

  End Function  ' GetDataSet

  '''--------------------------------------------------------------------------
  ''' <summary>
  '''   Gets data from the OrderEntry table. </summary>
  ''' <param name="strOrderBy">
  '''   Order the results with this ORDER BY SQL clause </param>
  ''' <param name="scConnection">
  '''   Connection to use when querying the database </param>
  ''' <param name="intID">
  '''   ID of the record to retrieve </param>
  ''' <returns>
  '''   A populated clsDsOrderEntry object </returns>
  ''' <exception cref="ApplicationException">
  '''   Thrown if an error retrieving data </exception>
  '''--------------------------------------------------------------------------
  Friend Shared Function GetDataSetSort( _
      ByVal  strOrderBy As String, _
      ByVal scConnection As System.Data.SqlClient.SqlConnection, _
      ByVal intID As Integer _
      ) As clsDsOrderEntry  ' From SQL table OrderEntry

    Try

      Dim strSql As String

      ' The ID filter sits before the sort text, and the sort text is inserted as plain SQL.
      strSql = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], " & _
          "[FullPrice], [PriceSource], [Price], [QuantityOnOrder], " & _
          "[SalesRepID], [Taxable], [DetailID], [Description], " & _
          "[QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
          "[DiscountReasonCodeID], [ReturnReasonCodeID], " & _
          "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
          "[VoucherID] " & _
          "FROM [OrderEntry] " & _
          "WHERE [ID] = @ID " & _
          "ORDER BY " & strOrderBy

      Using scCommand As New System.Data.SqlClient.SqlCommand( _
          strSql, scConnection)
        scCommand.CommandTimeout = 15
        ' The Integer ID is bound as a parameter, so its value never becomes part of the SQL text.
        scCommand.Parameters.AddWithValue("@ID", intID)

        Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter( _
            scCommand)

          Dim dsData As New clsDsOrderEntry
          sdaAdapter.Fill(dsData, "OrderEntry")

          Return dsData

        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
          "clsDbOrderEntry.GetDataSet: Error retrieving " & _
          "data from table ""OrderEntry""" & ": " & ex.Message, ex)
    End Try

  End Function  ' GetDataSetSort


  '''--------------------------------------------------------------------------
  ''' <summary>
  '''   Gets data from the OrderEntry table. </summary>
  ''' <param name="scConnection">
  '''   Connection to use when querying the database </param>
  ''' <param name="intID">
  '''   ID of the record to retrieve </param>
  ''' <returns>
  '''   A populated clsDsOrderEntry object </returns>
  ''' <exception cref="ApplicationException">
  '''   Thrown if an error retrieving data </exception>
  '''--------------------------------------------------------------------------
  Friend Shared Function GetRecord( _
      ByVal scConnection As System.Data.SqlClient.SqlConnection, _
      ByVal intID As Integer _
      ) As clsDsOrderEntry  ' From SQL table OrderEntry

    Try

      Dim strSql As String

      ' The same single-row query as GetDataSet by ID; the only difference is the method name in
      ' the error message.
      strSql = "SELECT [Cost], [StoreID], [ID], [OrderID], [ItemID], " & _
          "[FullPrice], [PriceSource], [Price], [QuantityOnOrder], " & _
          "[SalesRepID], [Taxable], [DetailID], [Description], " & _
          "[QuantityRTD], [LastUpdated], [Comment], [DBTimeStamp], " & _
          "[DiscountReasonCodeID], [ReturnReasonCodeID], " & _
          "[TaxChangeReasonCodeID], [TransactionTime], [IsAddMoney], " & _
          "[VoucherID] " & _
          "FROM [OrderEntry] " & _
          "WHERE [ID] = @ID"

      Using scCommand As New System.Data.SqlClient.SqlCommand( _
          strSql, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddWithValue("@ID", intID)

        Using sdaAdapter As New System.Data.SqlClient.SqlDataAdapter( _
            scCommand)

          Dim dsData As New clsDsOrderEntry
          ' Callers check the row count of the OrderEntry table, because an ID that matches
          ' nothing still returns a data set.
          sdaAdapter.Fill(dsData, "OrderEntry")

          Return dsData

        End Using
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
          "clsDbOrderEntry.GetRecord: Error retrieving " & _
          "data from table ""OrderEntry""" & ": " & ex.Message, ex)
    End Try

  End Function  ' GetRecord

End Class
