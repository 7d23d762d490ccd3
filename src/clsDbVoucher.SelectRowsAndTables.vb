' Reads rows from the Voucher table through SqlClient and returns either the first row found,
' typed as clsDrVoucher, or a whole clsDtVoucher table. Each query method builds a SELECT over the
' same eight columns, opens its own connection from Settings.RmsConnectionString, fills a new
' clsDtVoucher through a SqlDataAdapter, and disposes the connection, command and adapter before
' returning. Filters come from an integer ID bound as @ID, or from caller SqlParameters whose
' names, without the leading @, become the column names in an AND-joined WHERE clause; the Like
' variants use LIKE for string values. Sort text must pass ValidateOrderBy before it is appended.
' Failures other than thread aborts are rewrapped in an ApplicationException that carries a method
' name and keeps the original as the inner exception.
#Region "Imports"

Imports System.Data.SqlClient

#End Region

Partial Friend NotInheritable Class clsDbVoucher

#Region "Methods"

#Region "Database Read Single Row Methods"

  ''' <summary>
  ''' Runs the SELECT with no filter and returns the first row the adapter delivers, or Nothing when
  ''' the table is empty; with no ORDER BY, the server decides which row comes first.
  ''' </summary>
  Friend Shared Function GetDataRow() As clsDbVoucher.clsDrVoucher
    ' Initialise the method result
    Dim dtrData As clsDbVoucher.clsDrVoucher = Nothing

    Try
      ' The same eight-column list is repeated in every query here and in ValidateOrderBy, so
      ' adding or renaming a column means changing each copy.
      Dim strSelect As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"

      Using objAdoConnection As New SqlConnection(Settings.RmsConnectionString)
        objAdoConnection.Open()

        Using objAdoCommand As New SqlCommand(strSelect, objAdoConnection)
          ' If the server has not answered within 15 seconds, Fill throws, and the error reaches
          ' the caller wrapped by the handler below.
          objAdoCommand.CommandTimeout = 15

          Using objAdoAdapter As New SqlDataAdapter(objAdoCommand)
            ' The row stored in dtrData is still referenced after this Using block disposes its
            ' table, and that row is what the method returns.
            Using dtbData As New clsDbVoucher.clsDtVoucher
              objAdoAdapter.Fill(dtbData)

              ' Pick up just the first datarow if there is one
              If (dtbData.Rows.Count > 0) Then dtrData = dtbData.Rows(0)
            End Using
          End Using

        End Using

        objAdoConnection.Close()
      End Using

    Catch exAbort As Threading.ThreadAbortException
      ' A thread abort is rethrown as is, so the general handler below does not turn it into an
      ' ApplicationException.
      Throw
    Catch ex As Exception
      ' The original exception is kept as InnerException, and its message is copied into the new
      ' text so the cause shows without unwrapping.
      Throw New ApplicationException("clsDbVoucher.GetDataRow: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try

    ' Reached only when no exception was thrown, so Nothing here always means that no row matched.
    Return dtrData
  End Function

  Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDbVoucher.clsDrVoucher
    ' Initialise the method result
    Dim dtrData As clsDbVoucher.clsDrVoucher = Nothing

    Try
      Dim lstWhere As New List(Of String)
      Dim strSelect As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"

      ' Validate the where parameters
      For Each Parameter As SqlParameter In aspParams
        ' The parameter name is both the SQL placeholder and, once its @ is trimmed, the column
        ' name. This throw happens inside the Try, so the caller receives it wrapped in a second
        ' ApplicationException.
        If Not Parameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Parameter.ParameterName)
        End If

        ' Trim removes @ from both ends of the name. If the remaining name is not a Voucher
        ' column, the server rejects the query, and the caller sees that error wrapped.
        lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & "] = " & Parameter.ParameterName)
      Next

      ' Append the where clauses to the select statement
      If (lstWhere.Count > 0) Then strSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      Using objAdoConnection As New SqlConnection(Settings.RmsConnectionString)
        objAdoConnection.Open()

        Using objAdoCommand As New SqlCommand(strSelect, objAdoConnection)
          objAdoCommand.CommandTimeout = 15
          ' The caller's own SqlParameter objects are attached to the command, and they supply the
          ' values for the placeholders built above.
          objAdoCommand.Parameters.AddRange(aspParams)

          Using objAdoAdapter As New SqlDataAdapter(objAdoCommand)
            Using dtbData As New clsDbVoucher.clsDtVoucher
              objAdoAdapter.Fill(dtbData)

              ' Pick up just the first datarow if there is one
              If (dtbData.Rows.Count > 0) Then dtrData = dtbData.Rows(0)
            End Using
          End Using

        End Using

        objAdoConnection.Close()
      End Using

    Catch exAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataRow: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try

    Return dtrData
  End Function

  Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDbVoucher.clsDrVoucher
    ' Initialise the method result
    Dim dtrData As clsDbVoucher.clsDrVoucher = Nothing

    Try
      Dim lstWhere As New List(Of String)
      Dim strSelect As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"

      ' Validate the where parameters
      For Each Parameter As SqlParameter In aspParams
        If Not Parameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Parameter.ParameterName)
        End If

        ' A Nothing or DBNull value is not a String, so that parameter falls back to the "="
        ' comparison.
        If (TypeOf Parameter.Value Is String) Then
          lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & "] LIKE " & Parameter.ParameterName)
        Else
          lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & "] = " & Parameter.ParameterName)
        End If
      Next

      ' Append the where clauses to the select statement
      If (lstWhere.Count > 0) Then strSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      Using objAdoConnection As New SqlConnection(Settings.RmsConnectionString)
        objAdoConnection.Open()

        Using objAdoCommand As New SqlCommand(strSelect, objAdoConnection)
          objAdoCommand.CommandTimeout = 15
          objAdoCommand.Parameters.AddRange(aspParams)

          Using objAdoAdapter As New SqlDataAdapter(objAdoCommand)
            Using dtbData As New clsDbVoucher.clsDtVoucher
              objAdoAdapter.Fill(dtbData)

              ' Pick up just the first datarow if there is one
              If (dtbData.Rows.Count > 0) Then dtrData = dtbData.Rows(0)
            End Using
          End Using

        End Using

        objAdoConnection.Close()
      End Using

    Catch exAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' The message names GetDataRow, the same as the other single-row methods.
      Throw New ApplicationException("clsDbVoucher.GetDataRow: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try

    Return dtrData
  End Function

  ''' <summary>
  ''' Looks up a single voucher by ID and returns the first matching row, or Nothing when there is
  ''' none.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDbVoucher.clsDrVoucher
    ' Initialise the method result
    Dim dtrData As clsDbVoucher.clsDrVoucher = Nothing

    Try
      Dim strSelect As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher] WHERE [ID] = @ID"

      Using objAdoConnection As New SqlConnection(Settings.RmsConnectionString)
        objAdoConnection.Open()

        Using objAdoCommand As New SqlCommand(strSelect, objAdoConnection)
          objAdoCommand.CommandTimeout = 15
          ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an int.
          objAdoCommand.Parameters.AddWithValue("@ID", intID)

          Using objAdoAdapter As New SqlDataAdapter(objAdoCommand)
            Using dtbData As New clsDbVoucher.clsDtVoucher
              objAdoAdapter.Fill(dtbData)

              ' Pick up just the first datarow if there is one
              If (dtbData.Rows.Count > 0) Then dtrData = dtbData.Rows(0)
            End Using
          End Using

        End Using

        objAdoConnection.Close()
      End Using

    Catch exAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataRow: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try

    Return dtrData
  End Function

#End Region

#Region "Database Read Multiple Row Methods"

  ''' <summary>
  ''' Returns every row of the table. The new clsDtVoucher is not in a Using block because the
  ''' caller receives it and is responsible for it.
  ''' </summary>
  Friend Shared Function GetDataTable() As clsDbVoucher.clsDtVoucher
    ' Initialise the method result
    Dim dtbData As clsDbVoucher.clsDtVoucher = Nothing

    Try
      Dim strSelect As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"

      Using objAdoConnection As New SqlConnection(Settings.RmsConnectionString)
        objAdoConnection.Open()

        Using objAdoCommand As New SqlCommand(strSelect, objAdoConnection)
          objAdoCommand.CommandTimeout = 15

          Using objAdoAdapter As New SqlDataAdapter(objAdoCommand)
            ' The table is created inside the Try. If Fill fails, the exception propagates and no
            ' partly filled table is returned.
            dtbData = New clsDbVoucher.clsDtVoucher
            objAdoAdapter.Fill(dtbData)
          End Using

        End Using

        objAdoConnection.Close()
      End Using

    Catch exAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try

    Return dtbData
  End Function

  ''' <summary>
  ''' Returns all rows in the order given by strOrderBy; for example, "Balance DESC, ID" produces
  ''' "... FROM [Voucher] ORDER BY Balance DESC, ID". An empty or Nothing sort string is rejected by
  ''' ValidateOrderBy, so there is no unsorted fallback.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDbVoucher.clsDtVoucher
    ' Initialise the method result
    Dim dtbData As clsDbVoucher.clsDtVoucher = Nothing

    Try
      ' ValidateOrderBy runs while the string is being built inside the Try, so a rejected sort
      ' reaches the caller wrapped with this method's message.
      Dim strSelect As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher] ORDER BY " & ValidateOrderBy(strOrderBy)

      Using objAdoConnection As New SqlConnection(Settings.RmsConnectionString)
        objAdoConnection.Open()

        Using objAdoCommand As New SqlCommand(strSelect, objAdoConnection)
          objAdoCommand.CommandTimeout = 15

          Using objAdoAdapter As New SqlDataAdapter(objAdoCommand)
            dtbData = New clsDbVoucher.clsDtVoucher
            objAdoAdapter.Fill(dtbData)
          End Using

        End Using

        objAdoConnection.Close()
      End Using

    Catch exAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' The message names GetDataTable, the same as every multi-row method here.
      Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try

    Return dtbData
  End Function

  ''' <summary>
  ''' Returns every row that matches all of the parameters, combined with AND and compared with "=".
  ''' The result is an empty table, not Nothing, when no rows match.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDbVoucher.clsDtVoucher
    ' Initialise the method result
    Dim dtbData As clsDbVoucher.clsDtVoucher = Nothing

    Try
      Dim lstWhere As New List(Of String)
      Dim strSelect As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"

      ' Validate the where parameters
      For Each Parameter As SqlParameter In aspParams
        If Not Parameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Parameter.ParameterName)
        End If

        lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & "] = " & Parameter.ParameterName)
      Next

      ' Append the where clauses to the select statement
      If (lstWhere.Count > 0) Then strSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      Using objAdoConnection As New SqlConnection(Settings.RmsConnectionString)
        objAdoConnection.Open()

        Using objAdoCommand As New SqlCommand(strSelect, objAdoConnection)
          objAdoCommand.CommandTimeout = 15
          objAdoCommand.Parameters.AddRange(aspParams)

          Using objAdoAdapter As New SqlDataAdapter(objAdoCommand)
            dtbData = New clsDbVoucher.clsDtVoucher
            objAdoAdapter.Fill(dtbData)
          End Using

        End Using

        objAdoConnection.Close()
      End Using

    Catch exAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try

    Return dtbData
  End Function

  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDbVoucher.clsDtVoucher
    ' Initialise the method result
    Dim dtbData As clsDbVoucher.clsDtVoucher = Nothing

    Try
      Dim lstWhere As New List(Of String)
      Dim strSelect As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"

      ' Validate the where parameters
      For Each Parameter As SqlParameter In aspParams
        If Not Parameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Parameter.ParameterName)
        End If

        lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & "] = " & Parameter.ParameterName)
      Next

      ' Append the where clauses to the select statement
      If (lstWhere.Count > 0) Then strSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      ' ORDER BY is appended after any WHERE clause because SQL requires that order. Appending it
      ' earlier would produce an invalid statement.
      strSelect &= " ORDER BY " & ValidateOrderBy(strOrderBy)

      Using objAdoConnection As New SqlConnection(Settings.RmsConnectionString)
        objAdoConnection.Open()

        Using objAdoCommand As New SqlCommand(strSelect, objAdoConnection)
          objAdoCommand.CommandTimeout = 15
          objAdoCommand.Parameters.AddRange(aspParams)

          Using objAdoAdapter As New SqlDataAdapter(objAdoCommand)
            dtbData = New clsDbVoucher.clsDtVoucher
            objAdoAdapter.Fill(dtbData)
          End Using

        End Using

        objAdoConnection.Close()
      End Using

    Catch exAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try

    Return dtbData
  End Function

  ''' <summary>
  ''' Table form of GetDataRowLike: string values are matched with LIKE, other values with "=", and
  ''' all matching rows are returned.
  ''' </summary>
  Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDbVoucher.clsDtVoucher
    ' Initialise the method result
    Dim dtbData As clsDbVoucher.clsDtVoucher = Nothing

    Try
      Dim lstWhere As New List(Of String)
      Dim strSelect As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"

      ' Validate the where parameters
      For Each Parameter As SqlParameter In aspParams
        If Not Parameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Parameter.ParameterName)
        End If

        If (TypeOf Parameter.Value Is String) Then
          lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & "] LIKE " & Parameter.ParameterName)
        Else
          lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & "] = " & Parameter.ParameterName)
        End If
      Next

      ' Append the where clauses to the select statement
      If (lstWhere.Count > 0) Then strSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      Using objAdoConnection As New SqlConnection(Settings.RmsConnectionString)
        objAdoConnection.Open()

        Using objAdoCommand As New SqlCommand(strSelect, objAdoConnection)
          objAdoCommand.CommandTimeout = 15
          objAdoCommand.Parameters.AddRange(aspParams)

          Using objAdoAdapter As New SqlDataAdapter(objAdoCommand)
            dtbData = New clsDbVoucher.clsDtVoucher
            objAdoAdapter.Fill(dtbData)
          End Using

        End Using

        objAdoConnection.Close()
      End Using

    Catch exAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try

    Return dtbData
  End Function

  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDbVoucher.clsDtVoucher
    ' Initialise the method result
    Dim dtbData As clsDbVoucher.clsDtVoucher = Nothing

    Try
      Dim lstWhere As New List(Of String)
      Dim strSelect As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"

      ' Validate the where parameters
      For Each Parameter As SqlParameter In aspParams
        If Not Parameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Parameter.ParameterName)
        End If

        If (TypeOf Parameter.Value Is String) Then
          lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & "] LIKE " & Parameter.ParameterName)
        Else
          lstWhere.Add("[" & Parameter.ParameterName.Trim("@"c) & "] = " & Parameter.ParameterName)
        End If
      Next

      ' Append the where clauses to the select statement
      If (lstWhere.Count > 0) Then strSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      strSelect &= " ORDER BY " & ValidateOrderBy(strOrderBy)

      Using objAdoConnection As New SqlConnection(Settings.RmsConnectionString)
        objAdoConnection.Open()

        Using objAdoCommand As New SqlCommand(strSelect, objAdoConnection)
          objAdoCommand.CommandTimeout = 15
          objAdoCommand.Parameters.AddRange(aspParams)

          Using objAdoAdapter As New SqlDataAdapter(objAdoCommand)
            dtbData = New clsDbVoucher.clsDtVoucher
            objAdoAdapter.Fill(dtbData)
          End Using

        End Using

        objAdoConnection.Close()
      End Using

    Catch exAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try

    Return dtbData
  End Function

  ''' <summary>
  ''' Returns the rows whose ID equals intID as a table rather than a single row. When none match,
  ''' the result is an empty table.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDbVoucher.clsDtVoucher
    ' Initialise the method result
    Dim dtbData As clsDbVoucher.clsDtVoucher = Nothing

    Try
      Dim strSelect As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher] WHERE [ID] = @ID"

      Using objAdoConnection As New SqlConnection(Settings.RmsConnectionString)
        objAdoConnection.Open()

        Using objAdoCommand As New SqlCommand(strSelect, objAdoConnection)
          objAdoCommand.CommandTimeout = 15
          objAdoCommand.Parameters.AddWithValue("@ID", intID)

          Using objAdoAdapter As New SqlDataAdapter(objAdoCommand)
            dtbData = New clsDbVoucher.clsDtVoucher
            objAdoAdapter.Fill(dtbData)
          End Using

        End Using

        objAdoConnection.Close()
      End Using

    Catch exAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try

    Return dtbData
  End Function

  ''' <summary>
  ''' Same ID filter with a validated ORDER BY added after the WHERE clause.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDbVoucher.clsDtVoucher
    ' Initialise the method result
    Dim dtbData As clsDbVoucher.clsDtVoucher = Nothing

    Try
      Dim strSelect As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher] WHERE [ID] = @ID ORDER BY " & ValidateOrderBy(strOrderBy)

      Using objAdoConnection As New SqlConnection(Settings.RmsConnectionString)
        objAdoConnection.Open()

        Using objAdoCommand As New SqlCommand(strSelect, objAdoConnection)
          objAdoCommand.CommandTimeout = 15
          objAdoCommand.Parameters.AddWithValue("@ID", intID)

          Using objAdoAdapter As New SqlDataAdapter(objAdoCommand)
            dtbData = New clsDbVoucher.clsDtVoucher
            objAdoAdapter.Fill(dtbData)
          End Using

        End Using

        objAdoConnection.Close()
      End Using

    Catch exAbort As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
    End Try

    Return dtbData
  End Function

#End Region

#Region "Helper Methods"

  ''' <summary>
  ''' Checks each comma-separated sort term and returns the input unchanged, or throws if any term
  ''' fails. For example, "StoreID asc, [Balance] DESC" splits into ["StoreID","asc"] and
  ''' ["[Balance]","DESC"]: both names are in the list once brackets are stripped, and both
  ''' directions match ignoring case, so the original string is returned. "Balance DESC;" fails
  ''' because "DESC;" is neither ASC nor DESC.
  ''' </summary>
  Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String
    ' Only allow known columns, each optionally followed by ASC or DESC
    Dim astrColumns() As String = {"ID", "StoreID", "Number", "ExpirationDate", "DBTimeStamp", "ItemID", "Balance", "voucheronlineID"}

    ' If(...) turns Nothing into an empty string. Split then yields one empty term with no words,
    ' which is rejected, so an empty sort string or a trailing comma such as "ID," always throws.
    For Each strTerm As String In Split(If(strOrderBy, ""), ",")
      ' RemoveEmptyEntries drops repeated spaces, so "ID   DESC" still yields exactly two words.
      Dim astrWords() As String = Trim(strTerm).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
      Dim blnValid As Boolean = (astrWords.Length = 1 OrElse astrWords.Length = 2)

      ' Brackets are stripped only for the lookup, and the match ignores case, so "[id]" is
      ' accepted while the returned text keeps its brackets.
      If blnValid Then blnValid = astrColumns.Contains(astrWords(0).Trim("["c, "]"c), StringComparer.OrdinalIgnoreCase)
      If blnValid AndAlso astrWords.Length = 2 Then blnValid = (String.Compare(astrWords(1), "ASC", True) = 0 OrElse String.Compare(astrWords(1), "DESC", True) = 0)

      ' The message quotes the whole sort string, not just the failing term. The callers invoke
      ' this method inside their Try, so the caller receives it wrapped.
      If Not blnValid Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
    Next

    ' The original string is returned rather than a rebuilt one, so accepted casing, brackets and
    ' spacing reach the SQL exactly as typed.
    Return strOrderBy
  End Function

#End Region

#End Region

End Class
