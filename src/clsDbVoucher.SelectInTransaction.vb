' Reads rows of the Voucher table over a connection and transaction supplied by the caller, and
' returns them as a single clsDrVoucher row, a clsDtVoucher table or a clsDsVoucher data set.
' Every method selects the same eight columns. It may add a WHERE clause built from an ID or from
' the names of SqlParameters, may append an ORDER BY text, then runs the command with a 15-second
' timeout through a SqlDataAdapter. The caller owns the transaction: nothing here commits or rolls
' it back. Failures other than thread aborts reach the caller as an ApplicationException that
' wraps the original exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbVoucher

  ''' <summary>
  ''' Looks up one voucher by ID inside the caller's transaction. It returns the first matching row,
  ''' or Nothing when no row has that ID.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrVoucher

    ' Stays Nothing unless the query returns at least one row, so callers must check for Nothing
    ' instead of expecting an exception on a miss.
    Dim drReturn As clsDrVoucher = Nothing

    Try

      Dim strCommand As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], " & _
        "[ItemID], [Balance], [voucheronlineID] FROM [Voucher] WHERE [ID] = @ID"

      ' Passing stTransaction binds the command to the caller's transaction, so the SELECT runs as
      ' part of it and sees that transaction's own uncommitted changes.
      Using scCommand As New SqlCommand(strCommand, scConnection, stTransaction)

        ' Timeout in seconds; a query that runs longer fails, and the catch below wraps that
        ' failure.
        scCommand.CommandTimeout = 15

        ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an int and
        ' compared with [ID] without any string conversion.
        scCommand.Parameters.AddWithValue("@ID", intID)

        Using sdaAdapter As New SqlDataAdapter(scCommand)

          Using dtTable As New clsDtVoucher()

            ' Fill opens the connection itself if it is closed and leaves an already open one
            ' open; a connection that carries a transaction is normally open already.
            sdaAdapter.Fill(dtTable)

            ' With zero rows the result stays Nothing. If several rows matched, only the first in
            ' the returned order would be used.
            If dtTable.Rows.Count > 0 Then
              ' The cast requires clsDtVoucher to produce clsDrVoucher rows; otherwise the
              ' InvalidCastException is caught below and wrapped.
              drReturn = CType(dtTable.Rows(0), clsDrVoucher)
            End If

          End Using

        End Using

      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      ' Thread aborts are rethrown as they are, so they are not converted into an
      ' ApplicationException by the general handler below.
      Throw

    Catch excp As Exception
      ' The inner exception keeps the original SqlException or cast error and its stack. The
      ' message prefix names the method and table, which helps when the error is logged higher up.
      Throw New ApplicationException("clsDbVoucher.GetDataRow: Error retrieving data from table ""Voucher"": " & excp.Message, excp)

    End Try

    Return drReturn

  End Function

  ''' <summary>
  ''' Loads every Voucher row with no filter and no order. An empty table yields an empty
  ''' clsDtVoucher, not Nothing.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtVoucher

    Dim dtReturn As clsDtVoucher

    Try

      Dim strCommand As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], " & _
        "[Balance], [voucheronlineID] FROM [Voucher]"

      Using scCommand As New SqlCommand(strCommand, scConnection, stTransaction)

        scCommand.CommandTimeout = 15

        Using sdaAdapter As New SqlDataAdapter(scCommand)

          ' A new table is built on each call, so the returned object is never shared between
          ' callers.
          dtReturn = New clsDtVoucher()
          sdaAdapter.Fill(dtReturn)

        End Using

      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch excp As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & excp.Message, excp)

    End Try

    Return dtReturn

  End Function

  ''' <summary>
  ''' Loads every row sorted by strOrderBy. That text is appended verbatim, so it must be a valid
  ''' ORDER BY list of Voucher columns, for example "[ExpirationDate] DESC, [Number]".
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtVoucher

    Dim dtReturn As clsDtVoucher

    Try

      ' An empty strOrderBy leaves "ORDER BY " with nothing after it, and SQL Server rejects the
      ' statement; that error comes back wrapped.
      Dim strCommand As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], " & _
        "[Balance], [voucheronlineID] FROM [Voucher] ORDER BY " & strOrderBy

      Using scCommand As New SqlCommand(strCommand, scConnection, stTransaction)

        scCommand.CommandTimeout = 15

        Using sdaAdapter As New SqlDataAdapter(scCommand)

          dtReturn = New clsDtVoucher()
          sdaAdapter.Fill(dtReturn)

        End Using

      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch excp As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & excp.Message, excp)

    End Try

    Return dtReturn

  End Function

  ''' <summary>
  ''' Builds an equality filter from the parameters: each parameter name without its '@' is used as
  ''' the column name. Passing no parameters returns the whole table.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtVoucher

    Dim dtReturn As clsDtVoucher

    Try

      Dim lstWhere As New List(Of String)
      Dim strCommand As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], " & _
        "[ItemID], [Balance], [voucheronlineID] FROM [Voucher]"

      For Each spParam As SqlParameter In aspParams

        ' This exception is raised inside the Try, so the catch below wraps it again; the caller
        ' sees an ApplicationException whose inner exception carries this message.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        ' Trim strips '@' from both ends of the name, so "@StoreID" becomes the clause "[StoreID]
        ' = @StoreID". The name must match a Voucher column, or the query fails with an invalid
        ' column error.
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

      Next

      ' Clauses are joined with AND. For example, @StoreID and @ItemID give " WHERE [StoreID] =
      ' @StoreID AND [ItemID] = @ItemID". With no parameters the WHERE clause is left out
      ' entirely.
      If lstWhere.Count > 0 Then
        strCommand &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
      End If

      Using scCommand As New SqlCommand(strCommand, scConnection, stTransaction)

        scCommand.CommandTimeout = 15

        ' The caller's SqlParameter objects themselves are attached to this command. ADO.NET
        ' rejects a parameter that already belongs to another command's collection, so callers
        ' should pass fresh instances. A DBNull value matches no row, because "= NULL" is never
        ' true under the default ANSI_NULLS setting.
        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scCommand)

          dtReturn = New clsDtVoucher()
          sdaAdapter.Fill(dtReturn)

        End Using

      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch excp As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & excp.Message, excp)

    End Try

    Return dtReturn

  End Function

  ''' <summary>
  ''' Applies the same AND-joined equality filter as the parameter overload of GetDataTable, then
  ''' sorts by strOrderBy.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtVoucher

    Dim dtReturn As clsDtVoucher

    Try

      Dim lstWhere As New List(Of String)
      Dim strCommand As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], " & _
        "[ItemID], [Balance], [voucheronlineID] FROM [Voucher]"

      For Each spParam As SqlParameter In aspParams

        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

      Next

      If lstWhere.Count > 0 Then
        strCommand &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
      End If

      ' ORDER BY has to come after the WHERE clause, so it is appended only once the filter is
      ' complete; strOrderBy is used verbatim, as in the other Sort methods.
      strCommand &= " ORDER BY " & strOrderBy

      Using scCommand As New SqlCommand(strCommand, scConnection, stTransaction)

        scCommand.CommandTimeout = 15

        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scCommand)

          dtReturn = New clsDtVoucher()
          sdaAdapter.Fill(dtReturn)

        End Using

      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch excp As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & excp.Message, excp)

    End Try

    Return dtReturn

  End Function

  ''' <summary>
  ''' Works like the parameter overload of GetDataTable, except that string values are matched with
  ''' LIKE. Any wildcards, such as '%' or '_', must already be inside the parameter value.
  ''' </summary>
  Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtVoucher

    Dim dtReturn As clsDtVoucher

    Try

      Dim lstWhere As New List(Of String)
      Dim strCommand As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], " & _
        "[ItemID], [Balance], [voucheronlineID] FROM [Voucher]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' The type test is made on the value, not on the column. For example, @Number = "AB%"
        ' produces "[Number] LIKE @Number" and matches every number that starts with AB. A string
        ' without wildcards matches only the exact text.
        If TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          ' Non-string values, including numbers, dates and DBNull, fall back to "=" as in the
          ' plain filter methods.
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If lstWhere.Count > 0 Then
        strCommand &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
      End If

      Using scCommand As New SqlCommand(strCommand, scConnection, stTransaction)

        scCommand.CommandTimeout = 15

        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scCommand)

          dtReturn = New clsDtVoucher
          sdaAdapter.Fill(dtReturn)

        End Using

      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch excp As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & excp.Message, excp)

    End Try

    Return dtReturn

  End Function

  ''' <summary>
  ''' Combines the LIKE-for-strings filter of GetDataTableLike with the verbatim ORDER BY of the
  ''' Sort methods.
  ''' </summary>
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtVoucher

    Dim dtReturn As clsDtVoucher

    Try

      Dim lstWhere As New List(Of String)
      Dim strCommand As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], " & _
        "[ItemID], [Balance], [voucheronlineID] FROM [Voucher]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        If TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If lstWhere.Count > 0 Then
        strCommand &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
      End If
      ' Appended after the optional WHERE clause; with no parameters the statement is just the
      ' full select followed by ORDER BY.
      strCommand &= " ORDER BY " & strOrderBy

      Using scCommand As New SqlCommand(strCommand, scConnection, stTransaction)

        scCommand.CommandTimeout = 15

        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scCommand)

          dtReturn = New clsDtVoucher()
          sdaAdapter.Fill(dtReturn)

        End Using

      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch excp As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & excp.Message, excp)

    End Try

    Return dtReturn

  End Function

  ''' <summary>
  ''' Returns the rows for one ID as a table. Unlike GetDataRow, a miss gives an empty table instead
  ''' of Nothing.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtVoucher

    Dim dtReturn As clsDtVoucher

    Try

      Dim strCommand As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], " & _
        "[Balance], [voucheronlineID] FROM [Voucher] WHERE [ID] = @ID"

      Using scCommand As New SqlCommand(strCommand, scConnection, stTransaction)

        scCommand.CommandTimeout = 15

        ' The ID is sent as a typed int parameter in the same way as in GetDataRow.
        scCommand.Parameters.AddWithValue("@ID", intID)

        Using sdaAdapter As New SqlDataAdapter(scCommand)

          dtReturn = New clsDtVoucher()
          sdaAdapter.Fill(dtReturn)

        End Using

      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch excp As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & excp.Message, excp)

    End Try

    Return dtReturn

  End Function

  ''' <summary>
  ''' Filters by ID and then applies strOrderBy. The ordering only matters if more than one row
  ''' shares the ID.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtVoucher

    Dim dtReturn As clsDtVoucher

    Try

      Dim strCommand As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], " & _
        "[Balance], [voucheronlineID] FROM [Voucher] WHERE [ID] = @ID ORDER BY " & strOrderBy

      Using scCommand As New SqlCommand(strCommand, scConnection, stTransaction)

        scCommand.CommandTimeout = 15

        scCommand.Parameters.AddWithValue("@ID", intID)

        Using sdaAdapter As New SqlDataAdapter(scCommand)

          dtReturn = New clsDtVoucher()
          sdaAdapter.Fill(dtReturn)

        End Using

      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch excp As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & excp.Message, excp)

    End Try

    Return dtReturn

  End Function

  ''' <summary>
  ''' Loads all Voucher rows into a new clsDsVoucher rather than a bare table, for callers that work
  ''' with the typed data set.
  ''' </summary>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsVoucher

    Dim dsReturn As clsDsVoucher

    Try

      Dim strCommand As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], " & _
        "[ItemID], [Balance], [voucheronlineID] FROM [Voucher]"

      Using scCommand As New SqlCommand(strCommand, scConnection, stTransaction)

        scCommand.CommandTimeout = 15

        Using sdaAdapter As New SqlDataAdapter(scCommand)

          dsReturn = New clsDsVoucher()
          ' The name "Voucher" tells the adapter which table in the data set to fill. If
          ' clsDsVoucher has a table of that name the rows go into it; otherwise the adapter adds
          ' a new table with that name.
          sdaAdapter.Fill(dsReturn, "Voucher")

        End Using

      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch excp As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataSet: Error retrieving data from table ""Voucher"": " & excp.Message, excp)

    End Try

    Return dsReturn

  End Function

  ''' <summary>
  ''' Data set counterpart of GetDataTableSort: all rows, ordered by the verbatim strOrderBy, filled
  ''' into the "Voucher" table.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsVoucher

    Dim dsReturn As clsDsVoucher

    Try

      Dim strCommand As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], " & _
        "[ItemID], [Balance], [voucheronlineID] FROM [Voucher] ORDER BY " & strOrderBy

      Using scCommand As New SqlCommand(strCommand, scConnection, stTransaction)

        scCommand.CommandTimeout = 15

        Using sdaAdapter As New SqlDataAdapter(scCommand)

          dsReturn = New clsDsVoucher()
          sdaAdapter.Fill(dsReturn, "Voucher")

        End Using

      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch excp As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataSet: Error retrieving data from table ""Voucher"": " & excp.Message, excp)

    End Try

    Return dsReturn

  End Function

  ''' <summary>
  ''' Data set counterpart of the parameter overload of GetDataTable: an AND-joined equality filter
  ''' on the named columns, and no filter when no parameters are given.
  ''' </summary>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsVoucher

    Dim dsReturn As clsDsVoucher

    Try

      Dim lstWhere As New List(Of String)
      Dim strCommand As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], " & _
        "[ItemID], [Balance], [voucheronlineID] FROM [Voucher]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      If lstWhere.Count > 0 Then
        strCommand &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
      End If

      Using scCommand As New SqlCommand(strCommand, scConnection, stTransaction)

        scCommand.CommandTimeout = 15

        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scCommand)

          dsReturn = New clsDsVoucher()
          ' The filtered rows land in the same "Voucher" table that the unfiltered GetDataSet
          ' fills, so callers can read results the same way whatever filter was used.
          sdaAdapter.Fill(dsReturn, "Voucher")

        End Using

      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch excp As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataSet: Error retrieving data from table ""Voucher"": " & excp.Message, excp)

    End Try

    Return dsReturn

  End Function

  ''' <summary>
  ''' Data set counterpart of the parameter overload of GetDataTableSort. The equality filter comes
  ''' first, then ORDER BY strOrderBy, and the result goes into the "Voucher" table.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsVoucher

    Dim dsReturn As clsDsVoucher

    Try

      Dim lstWhere As New List(Of String)
      Dim strCommand As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], " & _
        "[ItemID], [Balance], [voucheronlineID] FROM [Voucher]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      If lstWhere.Count > 0 Then
        strCommand &= " WHERE " & Join(lstWhere.ToArray(), " AND ")
      End If

      ' Added after the WHERE clause for the same reason as in the other filtered Sort methods;
      ' strOrderBy must be a valid ORDER BY list.
      strCommand &= " ORDER BY " & strOrderBy

      Using scCommand As New SqlCommand(strCommand, scConnection, stTransaction)

        scCommand.CommandTimeout = 15

        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scCommand)

          dsReturn = New clsDsVoucher()
          sdaAdapter.Fill(dsReturn, "Voucher")

        End Using

      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch excp As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataSet: Error retrieving data from table ""Voucher"": " & excp.Message, excp)

    End Try

    Return dsReturn

  End Function

End Class
