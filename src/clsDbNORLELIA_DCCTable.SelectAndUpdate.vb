' Builds and runs SQL against the NORLELIA_DCCTable table. Updates run inside a caller's
' connection and transaction, while reads use a short-lived connection opened from
' Settings.RmsConnectionString. Filters and assignments come from the caller's SqlParameter
' objects: each parameter name, stripped of '@', is used as a column name, either in a SET
' assignment or in an ANDed WHERE comparison. The Like variants switch to LIKE for string-valued
' parameters, and the Sort variants append the caller's ORDER BY text as given. Reads fill the
' typed clsDtNORLELIA_DCCTable or clsDsNORLELIA_DCCTable, and the single-row readers return the
' first filled row or Nothing. Every failure except ThreadAbortException is rethrown as an
' ApplicationException whose message names the table and whose InnerException is the original.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNORLELIA_DCCTable

  '''<summary>Update record in NORLELIA_DCCTable table specifying all parameters</summary>
  Friend Shared Sub Update(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter)
    ' Runs on the caller's connection and transaction, so the connection must already be open, and
    ' this method neither opens, commits nor closes anything. Each parameter both names a column
    ' and supplies its value.
    Dim lstSets As New List(Of String)
    Dim strSQL As String

    Try
      For Each spParam As SqlParameter In aspParams
        ' The name check throws inside the Try, so the caller receives it wrapped again by the
        ' general handler below, with the Update prefix in front of this message.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' TrimStart removes only leading '@' characters, so "@Amount" becomes "[Amount] =
        ' @Amount".
        lstSets.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next

      ' The WHERE clause is added only when the exact text "[TransactionNo] = @TransactionNo" was
      ' built. List.Contains is an ordinal, case-sensitive match, so a parameter named
      ' @transactionno adds no WHERE, and the UPDATE then applies to every row. Example:
      ' @TransactionNo and @Amount give "UPDATE [NORLELIA_DCCTable] SET [TransactionNo] =
      ' @TransactionNo, [Amount] = @Amount WHERE [TransactionNo] = @TransactionNo", which also
      ' assigns the key its own value. With no parameters the text ends at "SET " and the server
      ' rejects it.
      strSQL = "UPDATE [NORLELIA_DCCTable] SET " & String.Join(", ", lstSets.ToArray) & If(lstSets.Contains("[TransactionNo] = @TransactionNo"), " WHERE [TransactionNo] = @TransactionNo", "")

      Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)
        ' CommandTimeout is in seconds. A statement still running after 15 seconds raises a
        ' SqlException, which reaches the caller wrapped as an ApplicationException.
        cmdToExecute.CommandTimeout = 15
        ' The parameter objects are added to this command's collection, and a SqlParameter can
        ' belong to only one collection at a time. Callers should therefore pass new parameter
        ' objects for each call rather than ones already given to another command.
        cmdToExecute.Parameters.AddRange(aspParams)
        cmdToExecute.ExecuteNonQuery()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      ' ThreadAbortException is rethrown untouched so that a thread abort is not turned into an
      ' ordinary ApplicationException by the handler below.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_DCCTable.Update: Error updating record in table ""NORLELIA_DCCTable"": " & ex.Message, ex)
    End Try
  End Sub

  '''<summary>Returns data row from NORLELIA_DCCTable table</summary>
  Friend Shared Function GetDataRow() As clsDrNORLELIA_DCCTable
    ' Reads the whole table with no WHERE or ORDER BY and keeps only the first row the server
    ' returns, so which row that is is not fixed by the query. An empty table yields Nothing.
    Dim drData As clsDrNORLELIA_DCCTable = Nothing
    Dim strSQL As String

    Try
      strSQL = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

      ' Each read opens its own connection from Settings.RmsConnectionString, so it runs outside
      ' any transaction passed to Update.
      Using cnToUse As New SqlConnection(Settings.RmsConnectionString)
        cnToUse.Open()
        Using cmdToExecute As New SqlCommand(strSQL, cnToUse)
          cmdToExecute.CommandTimeout = 15
          Using daToUse As New SqlDataAdapter(cmdToExecute)
            Using dtToUse As New clsDtNORLELIA_DCCTable
              daToUse.Fill(dtToUse)
              ' The cast relies on the typed clsDtNORLELIA_DCCTable producing
              ' clsDrNORLELIA_DCCTable rows. Rows(0) is read only after the count check, so an
              ' empty result leaves drData as Nothing.
              If dtToUse.Rows.Count > 0 Then drData = CType(dtToUse.Rows(0), clsDrNORLELIA_DCCTable)
            End Using
          End Using
        End Using
        cnToUse.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataRow: Error retrieving data from table ""NORLELIA_DCCTable"": " & ex.Message, ex)
    End Try

    Return drData
  End Function

  '''<summary>Returns data row from NORLELIA_DCCTable table using specified parameters</summary>
  Friend Shared Function GetDataRow(ParamArray aspParams() As SqlParameter) As clsDrNORLELIA_DCCTable
    Dim drData As clsDrNORLELIA_DCCTable = Nothing
    Dim lstWheres As New List(Of String)
    Dim strSQL As String

    Try
      strSQL = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' Trim strips '@' from both ends, so @StoreID filters as "[StoreID] = @StoreID". The
        ' parameter name must therefore equal a column name.
        lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      ' Clauses are joined with AND, so all must hold: @PosID and @StoreID give "... WHERE [PosID]
      ' = @PosID AND [StoreID] = @StoreID". With no parameters the query is unfiltered and behaves
      ' like the parameterless GetDataRow.
      If lstWheres.Count > 0 Then strSQL &= " WHERE " & Join(lstWheres.ToArray, " AND ")

      Using cnToUse As New SqlConnection(Settings.RmsConnectionString)
        cnToUse.Open()
        Using cmdToExecute As New SqlCommand(strSQL, cnToUse)
          cmdToExecute.CommandTimeout = 15
          cmdToExecute.Parameters.AddRange(aspParams)
          Using daToUse As New SqlDataAdapter(cmdToExecute)
            Using dtToUse As New clsDtNORLELIA_DCCTable
              daToUse.Fill(dtToUse)
              ' When several rows match, only the first one returned is kept.
              If dtToUse.Rows.Count > 0 Then drData = CType(dtToUse.Rows(0), clsDrNORLELIA_DCCTable)
            End Using
          End Using
        End Using
        cnToUse.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataRow: Error retrieving data from table ""NORLELIA_DCCTable"": " & ex.Message, ex)
    End Try

    Return drData
  End Function

  '''<summary>Returns data row from NORLELIA_DCCTable table using LIKE for string fields specified in parameters</summary>
  Friend Shared Function GetDataRowLike(ParamArray aspParams() As SqlParameter) As clsDrNORLELIA_DCCTable
    Dim drData As clsDrNORLELIA_DCCTable = Nothing
    Dim lstWheres As New List(Of String)
    Dim strSQL As String

    Try
      strSQL = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

        ' Only a String value takes LIKE, so the caller supplies any wildcards inside the value.
        ' For example, @ApprovalCode = "12%" matches codes starting with 12, and characters such
        ' as '%' and '_' in the value act as wildcards. Numbers, dates, and a Nothing or DBNull
        ' value are not String, so they fall back to "=".
        If TypeOf spParam.Value Is String Then
          lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If lstWheres.Count > 0 Then strSQL &= " WHERE " & Join(lstWheres.ToArray, " AND ")

      Using cnToUse As New SqlConnection(Settings.RmsConnectionString)
        cnToUse.Open()
        Using cmdToExecute As New SqlCommand(strSQL, cnToUse)
          cmdToExecute.CommandTimeout = 15
          cmdToExecute.Parameters.AddRange(aspParams)
          Using daToUse As New SqlDataAdapter(cmdToExecute)
            Using dtToUse As New clsDtNORLELIA_DCCTable
              daToUse.Fill(dtToUse)
              If dtToUse.Rows.Count > 0 Then drData = CType(dtToUse.Rows(0), clsDrNORLELIA_DCCTable)
            End Using
          End Using
        End Using
        cnToUse.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataRow: Error retrieving data from table ""NORLELIA_DCCTable"": " & ex.Message, ex)
    End Try

    Return drData
  End Function

  '''<summary>Returns data table from NORLELIA_DCCTable table</summary>
  Friend Shared Function GetDataTable() As clsDtNORLELIA_DCCTable
    ' Returns every row. An empty table comes back as an empty clsDtNORLELIA_DCCTable, never
    ' Nothing, because any failure throws instead of reaching the Return.
    Dim dtData As clsDtNORLELIA_DCCTable
    Dim strSQL As String

    Try
      strSQL = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

      Using cnToUse As New SqlConnection(Settings.RmsConnectionString)
        cnToUse.Open()
        Using cmdToExecute As New SqlCommand(strSQL, cnToUse)
          cmdToExecute.CommandTimeout = 15
          Using daToUse As New SqlDataAdapter(cmdToExecute)
            ' The table is created outside a Using block because it is handed back to the caller,
            ' who then owns it.
            dtData = New clsDtNORLELIA_DCCTable
            daToUse.Fill(dtData)
          End Using
        End Using
        cnToUse.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataTable: Error retrieving data from table ""NORLELIA_DCCTable"": " & ex.Message, ex)
    End Try

    Return dtData
  End Function

  '''<summary>Returns data table from NORLELIA_DCCTable table sorted as specified</summary>
  Friend Shared Function GetDataTableSort(strOrderBy As String) As clsDtNORLELIA_DCCTable
    Dim dtData As clsDtNORLELIA_DCCTable
    Dim strSQL As String

    Try
      ' strOrderBy is appended as SQL text, not as a parameter, so it must be a valid ORDER BY
      ' list such as "[TxnDate] DESC, [TransactionNo]". An empty string leaves "ORDER BY "
      ' incomplete and the server rejects it.
      strSQL = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable] ORDER BY " & strOrderBy

      Using cnToUse As New SqlConnection(Settings.RmsConnectionString)
        cnToUse.Open()
        Using cmdToExecute As New SqlCommand(strSQL, cnToUse)
          cmdToExecute.CommandTimeout = 15
          Using daToUse As New SqlDataAdapter(cmdToExecute)
            dtData = New clsDtNORLELIA_DCCTable
            daToUse.Fill(dtData)
          End Using
        End Using
        cnToUse.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataTable: Error retrieving data from table ""NORLELIA_DCCTable"": " & ex.Message, ex)
    End Try

    Return dtData
  End Function

  '''<summary>Returns data table from NORLELIA_DCCTable table using specified parameters</summary>
  Friend Shared Function GetDataTable(ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_DCCTable
    ' Uses the same equality filter construction as the parameter form of GetDataRow, but keeps
    ' every matching row instead of the first.
    Dim dtData As clsDtNORLELIA_DCCTable
    Dim lstWheres As New List(Of String)
    Dim strSQL As String

    Try
      strSQL = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      If lstWheres.Count > 0 Then strSQL &= " WHERE " & Join(lstWheres.ToArray, " AND ")

      Using cnToUse As New SqlConnection(Settings.RmsConnectionString)
        cnToUse.Open()
        Using cmdToExecute As New SqlCommand(strSQL, cnToUse)
          cmdToExecute.CommandTimeout = 15
          cmdToExecute.Parameters.AddRange(aspParams)
          Using daToUse As New SqlDataAdapter(cmdToExecute)
            dtData = New clsDtNORLELIA_DCCTable
            daToUse.Fill(dtData)
          End Using
        End Using
        cnToUse.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataTable: Error retrieving data from table ""NORLELIA_DCCTable"": " & ex.Message, ex)
    End Try

    Return dtData
  End Function

  '''<summary>Returns data table from NORLELIA_DCCTable table using specified parameters sorted as specified</summary>
  Friend Shared Function GetDataTableSort(strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_DCCTable
    Dim dtData As clsDtNORLELIA_DCCTable
    Dim lstWheres As New List(Of String)
    Dim strSQL As String

    Try
      strSQL = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      If lstWheres.Count > 0 Then strSQL &= " WHERE " & Join(lstWheres.ToArray, " AND ")
      ' ORDER BY has to follow the WHERE clause, so it is appended after the filters. For example,
      ' strOrderBy "[Amount]" with @StoreID gives "... WHERE [StoreID] = @StoreID ORDER BY
      ' [Amount]".
      strSQL &= " ORDER BY " & strOrderBy

      Using cnToUse As New SqlConnection(Settings.RmsConnectionString)
        cnToUse.Open()
        Using cmdToExecute As New SqlCommand(strSQL, cnToUse)
          cmdToExecute.CommandTimeout = 15
          cmdToExecute.Parameters.AddRange(aspParams)
          Using daToUse As New SqlDataAdapter(cmdToExecute)
            dtData = New clsDtNORLELIA_DCCTable
            daToUse.Fill(dtData)
          End Using
        End Using
        cnToUse.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataTable: Error retrieving data from table ""NORLELIA_DCCTable"": " & ex.Message, ex)
    End Try

    Return dtData
  End Function

  '''<summary>Returns data table from NORLELIA_DCCTable table using LIKE for string fields specified in parameters</summary>
  Friend Shared Function GetDataTableLike(ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_DCCTable
    Dim dtData As clsDtNORLELIA_DCCTable
    Dim lstWheres As New List(Of String)
    Dim strSQL As String

    Try
      strSQL = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

        ' As in GetDataRowLike, a String value gets LIKE and any other value gets '='. For
        ' example, @PosID = 3 with @EPSReferenceNumber = "%77" gives "WHERE [PosID] = @PosID AND
        ' [EPSReferenceNumber] LIKE @EPSReferenceNumber".
        If TypeOf spParam.Value Is String Then
          lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If lstWheres.Count > 0 Then strSQL &= " WHERE " & Join(lstWheres.ToArray, " AND ")

      Using cnToUse As New SqlConnection(Settings.RmsConnectionString)
        cnToUse.Open()
        Using cmdToExecute As New SqlCommand(strSQL, cnToUse)
          cmdToExecute.CommandTimeout = 15
          cmdToExecute.Parameters.AddRange(aspParams)
          Using daToUse As New SqlDataAdapter(cmdToExecute)
            dtData = New clsDtNORLELIA_DCCTable
            daToUse.Fill(dtData)
          End Using
        End Using
        cnToUse.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataTable: Error retrieving data from table ""NORLELIA_DCCTable"": " & ex.Message, ex)
    End Try

    Return dtData
  End Function

  '''<summary>Returns data table from NORLELIA_DCCTable table using LIKE for string fields specified in parameters sorted as specified</summary>
  Friend Shared Function GetDataTableLikeSort(strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_DCCTable
    Dim dtData As clsDtNORLELIA_DCCTable
    Dim lstWheres As New List(Of String)
    Dim strSQL As String

    Try
      strSQL = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

        If TypeOf spParam.Value Is String Then
          lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If lstWheres.Count > 0 Then strSQL &= " WHERE " & Join(lstWheres.ToArray, " AND ")
      ' The order text follows the LIKE filters, so sorting applies only to the matched rows.
      strSQL &= " ORDER BY " & strOrderBy

      Using cnToUse As New SqlConnection(Settings.RmsConnectionString)
        cnToUse.Open()
        Using cmdToExecute As New SqlCommand(strSQL, cnToUse)
          cmdToExecute.CommandTimeout = 15
          cmdToExecute.Parameters.AddRange(aspParams)
          Using daToUse As New SqlDataAdapter(cmdToExecute)
            dtData = New clsDtNORLELIA_DCCTable
            daToUse.Fill(dtData)
          End Using
        End Using
        cnToUse.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataTable: Error retrieving data from table ""NORLELIA_DCCTable"": " & ex.Message, ex)
    End Try

    Return dtData
  End Function

  '''<summary>Returns dataset with data table for NORLELIA_DCCTable table</summary>
  Friend Shared Function GetDataSet() As clsDsNORLELIA_DCCTable
    ' Fills the typed data set rather than a bare table, holding the whole table unfiltered inside
    ' it.
    Dim dsData As clsDsNORLELIA_DCCTable
    Dim strSQL As String

    Try
      strSQL = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

      Using cnToUse As New SqlConnection(Settings.RmsConnectionString)
        cnToUse.Open()
        Using cmdToExecute As New SqlCommand(strSQL, cnToUse)
          cmdToExecute.CommandTimeout = 15
          Using daToUse As New SqlDataAdapter(cmdToExecute)
            dsData = New clsDsNORLELIA_DCCTable
            ' The source table name maps the result into the data set's table called
            ' NORLELIA_DCCTable. Without it the adapter would fill a table named "Table" instead.
            daToUse.Fill(dsData, "NORLELIA_DCCTable")
          End Using
        End Using
        cnToUse.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_DCCTable.GetDataSet: Error retrieving data from table ""NORLELIA_DCCTable"": " & ex.Message, ex)
    End Try

    Return dsData
  End Function
End Class
