' Reads rows of the NORLELIA_DCCTable database table into a typed data set, or into a single typed
' row. Every method selects the same twelve columns. Most of them take SqlParameters, and each
' parameter's name, without its '@', is used as the column to filter on, so the name does two jobs
' in one WHERE clause. The Sort variants then append caller-supplied ORDER BY text, and a
' SqlDataAdapter fills the result. The data-set methods open their own connection from
' Settings.RmsConnectionString, while GetDataRow runs on a connection the caller passes in. Any
' error other than a thread abort reaches the caller as an ApplicationException that carries the
' original exception as its inner exception.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbNORLELIA_DCCTable

#Region " Public methods "

  ' METHOD:         GetDataSetSort()
  ' DESCRIPTION:    Return a filled dataset holding data from the database.
  Friend Shared Function GetDataSetSort( _
   ByVal strOrderBy As String) _
   As clsDsNORLELIA_DCCTable
    ' strOrderBy is pasted into the SQL text as it stands and is not sent as a parameter, so it
    ' must be a complete ORDER BY list such as "[TxnDate] DESC, [TransactionNo]". An empty string
    ' leaves a bare "ORDER BY", which the server rejects, and that error comes back wrapped below.
    Dim strSql As String

    Try
      ' With strOrderBy = "[Amount]", the statement ends "FROM [NORLELIA_DCCTable] ORDER BY
      ' [Amount]". There is no WHERE clause, so every row in the table is returned.
      strSql = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable] ORDER BY " + strOrderBy

      ' The Using block disposes the connection even when Open or Fill throws, so the explicit
      ' Close further down only runs on the success path.
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        ' Open the connection.
        scConnection.Open()

        ' Create the command.
        Using scCommand = New SqlCommand(strSql, scConnection)
          ' Set the command timeout.
          scCommand.CommandTimeout = 15

          ' Create the data adapter.
          Using sdDataAdapter = New SqlDataAdapter(scCommand)
            ' Fill the table.
            GetDataSetSort = New clsDsNORLELIA_DCCTable()
            ' Rows go into the data set's table named NORLELIA_DCCTable, and the name must match that
            ' table.
            sdDataAdapter.Fill(GetDataSetSort, "NORLELIA_DCCTable")
          End Using
        End Using

        ' Close the connection.
        scConnection.Close()
      End Using

    Catch excError As System.Threading.ThreadAbortException
      ' A thread abort is rethrown as is, so callers see the abort itself rather than an
      ' ApplicationException wrapping it.
      Throw

    Catch excError As Exception
      ' The message prefix reads "GetDataSet" here as well, so a log search on that text also
      ' matches failures from the sort and LIKE variants. Passing excError as the inner exception
      ' keeps the original SQL error and stack for diagnosis.
      Throw New ApplicationException( _
       "clsDbNORLELIA_DCCTable.GetDataSet: " + _
       "Error retrieving data from table ""NORLELIA_DCCTable"": " + _
       excError.Message, excError)

    End Try
  End Function

  ' METHOD:         GetDataSet()
  ' DESCRIPTION:    Return a filled dataset holding data from the database.
  Friend Shared Function GetDataSet( _
   ByVal ParamArray aspParams() As SqlParameter) _
   As clsDsNORLELIA_DCCTable
    ' Collects one "[column] = @name" condition per parameter; the conditions are joined into the
    ' WHERE clause after the loop.
    Dim lstWhereParams As List(Of String)
    Dim spParam As SqlParameter
    Dim strSql As String
    Dim i As Integer

    Try
      lstWhereParams = New List(Of String)()
      strSql = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

      ' Calling with no parameters gives an empty array, so the loop is skipped and no WHERE
      ' clause is added. Passing Nothing explicitly instead makes aspParams.Length throw, and that
      ' error is wrapped like any other.
      For i = 0 To aspParams.Length - 1
        spParam = aspParams(i)

        ' The '@' check runs before any SQL text is built, so a badly named parameter stops the
        ' call before a connection is opened. The name must start with '@' because it is also the
        ' placeholder in the SQL text.
        If (Not spParam.ParameterName.StartsWith("@")) Then
          Throw New ApplicationException( _
           "Parameter name missing leading '@'. Parameter: " + _
           spParam.ParameterName)
        End If

        ' Add the parameter to the SQL statement.
        lstWhereParams.Add( _
         "[" + spParam.ParameterName.Trim(New Char() {"@"c}) + "] = " + _
         spParam.ParameterName)
      Next

      ' With @StoreID = 12 and @PosID = 3, the statement becomes "... FROM [NORLELIA_DCCTable]
      ' WHERE [StoreID] = @StoreID AND [PosID] = @PosID". All conditions must hold, because they
      ' are joined with AND only.
      If (lstWhereParams.Count > 0) Then
        strSql += " WHERE " + Join(lstWhereParams.ToArray(), " AND ")
      End If

      ' The connection is opened only after the SQL text is complete, so a name-check failure
      ' above costs no round trip to the server.
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        ' Open the connection.
        scConnection.Open()

        ' Create the command.
        Using scCommand = New SqlCommand(strSql, scConnection)
          ' Set the command timeout.
          scCommand.CommandTimeout = 15
          ' The same SqlParameter objects are attached to the command. Their values bind by name
          ' to the placeholders written into the WHERE clause, so the name and the column must
          ' match exactly apart from the '@'.
          scCommand.Parameters.AddRange(aspParams)

          ' Create the data adapter.
          Using sdDataAdapter = New SqlDataAdapter(scCommand)
            ' Fill the table.
            GetDataSet = New clsDsNORLELIA_DCCTable()
            ' Naming the table "NORLELIA_DCCTable" makes Fill load rows into the typed data set's
            ' table of that name instead of a new default table.
            sdDataAdapter.Fill(GetDataSet, "NORLELIA_DCCTable")
          End Using
        End Using

        ' Close the connection.
        scConnection.Close()
      End Using

    Catch excError As System.Threading.ThreadAbortException
      Throw

    Catch excError As Exception
      Throw New ApplicationException( _
       "clsDbNORLELIA_DCCTable.GetDataSet: " + _
       "Error retrieving data from table ""NORLELIA_DCCTable"": " + _
       excError.Message, excError)

    End Try
  End Function

  ' METHOD:         GetDataSetSort()
  ' DESCRIPTION:    Return a filled dataset holding data from the database.
  Friend Shared Function GetDataSetSort( _
   ByVal strOrderBy As String, _
   ByVal ParamArray aspParams() As SqlParameter) _
   As clsDsNORLELIA_DCCTable
    ' Same filter building as GetDataSet; the only difference is the ORDER BY appended at the end.
    Dim lstWhereParams As List(Of String)
    Dim spParam As SqlParameter
    Dim strSql As String
    Dim i As Integer

    Try
      lstWhereParams = New List(Of String)()
      strSql = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

      ' An empty parameter list gives an unfiltered but sorted result.
      For i = 0 To aspParams.Length - 1
        spParam = aspParams(i)

        If (Not spParam.ParameterName.StartsWith("@")) Then
          Throw New ApplicationException( _
           "Parameter name missing leading '@'. Parameter: " + _
           spParam.ParameterName)
        End If

        ' Add the parameter to the SQL statement.
        lstWhereParams.Add( _
         "[" + spParam.ParameterName.Trim(New Char() {"@"c}) + "] = " + _
         spParam.ParameterName)
      Next

      ' The WHERE clause must be added before the ORDER BY below, because SQL requires WHERE to
      ' come before ORDER BY.
      If (lstWhereParams.Count > 0) Then
        strSql += " WHERE " + Join(lstWhereParams.ToArray(), " AND ")
      End If

      ' With @StoreID and strOrderBy = "[TxnDate] DESC", the statement ends "WHERE [StoreID] =
      ' @StoreID ORDER BY [TxnDate] DESC". As in the first overload, the order text is used
      ' verbatim.
      strSql += " ORDER BY " + strOrderBy

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        ' Open the connection.
        scConnection.Open()

        ' Create the command.
        Using scCommand = New SqlCommand(strSql, scConnection)
          ' Set the command timeout.
          scCommand.CommandTimeout = 15
          ' Parameters are attached after the SQL text is finished. The text only references them
          ' by name, so the order of these two steps does not matter to the server.
          scCommand.Parameters.AddRange(aspParams)

          ' Create the data adapter.
          Using sdDataAdapter = New SqlDataAdapter(scCommand)
            ' Fill the table.
            GetDataSetSort = New clsDsNORLELIA_DCCTable()
            ' Rows arrive in the order given by strOrderBy and are stored in the typed table in
            ' that order.
            sdDataAdapter.Fill(GetDataSetSort, "NORLELIA_DCCTable")
          End Using
        End Using

        ' Close the connection.
        scConnection.Close()
      End Using

    Catch excError As System.Threading.ThreadAbortException
      Throw

    Catch excError As Exception
      Throw New ApplicationException( _
       "clsDbNORLELIA_DCCTable.GetDataSet: " + _
       "Error retrieving data from table ""NORLELIA_DCCTable"": " + _
       excError.Message, excError)

    End Try
  End Function

  ' METHOD:         GetDataSetLike()
  ' DESCRIPTION:    Return a filled dataset holding data from the database.
  Friend Shared Function GetDataSetLike( _
   ByVal ParamArray aspParams() As SqlParameter) _
   As clsDsNORLELIA_DCCTable
    ' Unlike GetDataSet, the comparison chosen for each parameter depends on the runtime type of
    ' its Value.
    Dim lstWhereParams As List(Of String)
    Dim spParam As SqlParameter
    Dim strSql As String
    Dim i As Integer

    Try
      lstWhereParams = New List(Of String)()
      strSql = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

      For i = 0 To aspParams.Length - 1
        spParam = aspParams(i)

        ' The same '@' naming rule applies, because the name is still both the column and the
        ' placeholder.
        If (Not spParam.ParameterName.StartsWith("@")) Then
          Throw New ApplicationException( _
           "Parameter name missing leading '@'. Parameter: " + _
           spParam.ParameterName)
        End If

        ' Add the parameter to the SQL statement.
        If TypeOf spParam.Value Is String Then
          ' A String value produces LIKE, so the caller supplies any wildcards. For example,
          ' @StoreID = "12%" matches store IDs beginning with 12. A value with no wildcards
          ' behaves much like equality, but any '%', '_' or '[' inside it acts as a pattern
          ' character.
          lstWhereParams.Add( _
           "[" + spParam.ParameterName.Trim(New Char() {"@"c}) + "] LIKE " + _
           spParam.ParameterName)
        Else
          ' Every non-String value uses '='. This includes Nothing, because TypeOf Nothing Is
          ' String is False. A DBNull value gives "= @name", which under the default ANSI_NULLS
          ' setting matches no rows.
          lstWhereParams.Add( _
           "[" + spParam.ParameterName.Trim(New Char() {"@"c}) + "] = " + _
           spParam.ParameterName)
        End If
      Next

      ' Mixed parameters can produce, for example, "WHERE [ApprovalCode] LIKE @ApprovalCode AND
      ' [PosID] = @PosID".
      If (lstWhereParams.Count > 0) Then
        strSql += " WHERE " + Join(lstWhereParams.ToArray(), " AND ")
      End If

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        ' Open the connection.
        scConnection.Open()

        ' Create the command.
        Using scCommand = New SqlCommand(strSql, scConnection)
          ' Set the command timeout.
          scCommand.CommandTimeout = 15
          ' The parameter values are sent unchanged, so a LIKE pattern reaches the server exactly
          ' as the caller wrote it.
          scCommand.Parameters.AddRange(aspParams)

          ' Create the data adapter.
          Using sdDataAdapter = New SqlDataAdapter(scCommand)
            ' Fill the table.
            GetDataSetLike = New clsDsNORLELIA_DCCTable()
            ' The result goes into the same named table as in GetDataSet, so callers read it the
            ' same way.
            sdDataAdapter.Fill(GetDataSetLike, "NORLELIA_DCCTable")
          End Using
        End Using

        ' Close the connection.
        scConnection.Close()
      End Using

    Catch excError As System.Threading.ThreadAbortException
      Throw

    Catch excError As Exception
      Throw New ApplicationException( _
       "clsDbNORLELIA_DCCTable.GetDataSet: " + _
       "Error retrieving data from table ""NORLELIA_DCCTable"": " + _
       excError.Message, excError)

    End Try
  End Function

  ' METHOD:         GetDataSetLikeSort()
  ' DESCRIPTION:    Return a filled dataset holding data from the database.
  Friend Shared Function GetDataSetLikeSort( _
   ByVal strOrderBy As String, _
   ByVal ParamArray aspParams() As SqlParameter) _
   As clsDsNORLELIA_DCCTable
    ' Combines the LIKE-or-equals filtering of GetDataSetLike with the trailing ORDER BY of
    ' GetDataSetSort.
    Dim lstWhereParams As List(Of String)
    Dim spParam As SqlParameter
    Dim strSql As String
    Dim i As Integer

    Try
      lstWhereParams = New List(Of String)()
      strSql = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

      For i = 0 To aspParams.Length - 1
        spParam = aspParams(i)

        If (Not spParam.ParameterName.StartsWith("@")) Then
          Throw New ApplicationException( _
           "Parameter name missing leading '@'. Parameter: " + _
           spParam.ParameterName)
        End If

        ' Add the parameter to the SQL statement.
        If TypeOf spParam.Value Is String Then
          ' A String value becomes a LIKE condition, as in GetDataSetLike.
          lstWhereParams.Add( _
           "[" + spParam.ParameterName.Trim(New Char() {"@"c}) + "] LIKE " + _
           spParam.ParameterName)
        Else
          lstWhereParams.Add( _
           "[" + spParam.ParameterName.Trim(New Char() {"@"c}) + "] = " + _
           spParam.ParameterName)
        End If
      Next

      ' No parameters gives no WHERE clause, so the result is every row, sorted.
      If (lstWhereParams.Count > 0) Then
        strSql += " WHERE " + Join(lstWhereParams.ToArray(), " AND ")
      End If

      ' ORDER BY is appended last, after any WHERE clause.
      strSql += " ORDER BY " + strOrderBy

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        ' Open the connection.
        scConnection.Open()

        ' Create the command.
        Using scCommand = New SqlCommand(strSql, scConnection)
          ' Set the command timeout.
          scCommand.CommandTimeout = 15
          ' The parameter values bind by name to the LIKE and '=' placeholders built above.
          scCommand.Parameters.AddRange(aspParams)

          ' Create the data adapter.
          Using sdDataAdapter = New SqlDataAdapter(scCommand)
            ' Fill the table.
            GetDataSetLikeSort = New clsDsNORLELIA_DCCTable()
            sdDataAdapter.Fill(GetDataSetLikeSort, "NORLELIA_DCCTable")
          End Using
        End Using

        ' Close the connection.
        scConnection.Close()
      End Using

    Catch excError As System.Threading.ThreadAbortException
      Throw

    Catch excError As Exception
      Throw New ApplicationException( _
       "clsDbNORLELIA_DCCTable.GetDataSet: " + _
       "Error retrieving data from table ""NORLELIA_DCCTable"": " + _
       excError.Message, excError)

    End Try
  End Function

  ' METHOD:         GetRecord()
  ' DESCRIPTION:    Return a filled dataset holding the record from the
  '                 database.
  Friend Shared Function GetRecord() As clsDsNORLELIA_DCCTable
    ' Although it has the same name as the filtered overloads, this overload takes no filter and
    ' loads every row of the table into the data set.
    Dim strSql As String

    Try
      ' This statement is identical to the one GetDataSet builds when called with no parameters.
      strSql = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        ' Open the connection.
        scConnection.Open()

        ' Create the command.
        Using scCommand = New SqlCommand(strSql, scConnection)
          ' Set the command timeout.
          scCommand.CommandTimeout = 15

          ' Create the data adapter.
          Using sdDataAdapter = New SqlDataAdapter(scCommand)
            ' Fill the table.
            GetRecord = New clsDsNORLELIA_DCCTable()
            sdDataAdapter.Fill(GetRecord, "NORLELIA_DCCTable")
          End Using
        End Using

        ' Close the connection.
        scConnection.Close()
      End Using

    Catch excError As System.Threading.ThreadAbortException
      Throw

    Catch excError As Exception
      ' Failures here are labelled "GetRecord" in the message, which separates them in logs from
      ' the GetDataSet family.
      Throw New ApplicationException( _
       "clsDbNORLELIA_DCCTable.GetRecord: " + _
       "Error retrieving data from table ""NORLELIA_DCCTable"": " + _
       excError.Message, excError)

    End Try
  End Function

  ' METHOD:         GetRecord()
  ' DESCRIPTION:    Return a filled dataset holding data from the database.
  Friend Shared Function GetRecord( _
   ByVal ParamArray aspParams() As SqlParameter) _
   As clsDsNORLELIA_DCCTable
    Dim lstWhereParams As List(Of String)
    Dim spParam As SqlParameter
    Dim strSql As String
    ' The body matches GetDataSet with parameters; only the error-message prefix differs.
    Dim i As Integer

    Try
      lstWhereParams = New List(Of String)()
      strSql = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

      For i = 0 To aspParams.Length - 1
        spParam = aspParams(i)

        If (Not spParam.ParameterName.StartsWith("@")) Then
          Throw New ApplicationException( _
           "Parameter name missing leading '@'. Parameter: " + _
           spParam.ParameterName)
        End If

        ' Add the parameter to the SQL statement.
        lstWhereParams.Add( _
         "[" + spParam.ParameterName.Trim(New Char() {"@"c}) + "] = " + _
         spParam.ParameterName)
      Next

      If (lstWhereParams.Count > 0) Then
        ' Several parameters are joined with AND, so a record is returned only when every listed
        ' column equals its value.
        strSql += " WHERE " + Join(lstWhereParams.ToArray(), " AND ")
      End If

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        ' Open the connection.
        scConnection.Open()

        ' Create the command.
        Using scCommand = New SqlCommand(strSql, scConnection)
          ' Set the command timeout.
          scCommand.CommandTimeout = 15
          ' The values bind to the "[column] = @name" conditions built above.
          scCommand.Parameters.AddRange(aspParams)

          ' Create the data adapter.
          Using sdDataAdapter = New SqlDataAdapter(scCommand)
            ' Fill the table.
            GetRecord = New clsDsNORLELIA_DCCTable()
            ' All matching rows are loaded, not just the first; several rows can come back if the
            ' filter is not unique.
            sdDataAdapter.Fill(GetRecord, "NORLELIA_DCCTable")
          End Using
        End Using

        ' Close the connection.
        scConnection.Close()
      End Using

    Catch excError As System.Threading.ThreadAbortException
      Throw

    Catch excError As Exception
      Throw New ApplicationException( _
       "clsDbNORLELIA_DCCTable.GetRecord: " + _
       "Error retrieving data from table ""NORLELIA_DCCTable"": " + _
       excError.Message, excError)

    End Try
  End Function

  ' METHOD:         GetRecordLike()
  ' DESCRIPTION:    Return a filled dataset holding data from the database.
  Friend Shared Function GetRecordLike( _
   ByVal ParamArray aspParams() As SqlParameter) _
   As clsDsNORLELIA_DCCTable
    Dim lstWhereParams As List(Of String)
    Dim spParam As SqlParameter
    Dim strSql As String
    ' Behaves like GetDataSetLike, including the String-means-LIKE rule, but reports errors under
    ' the "GetRecord" prefix.
    Dim i As Integer

    Try
      lstWhereParams = New List(Of String)()
      strSql = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

      For i = 0 To aspParams.Length - 1
        spParam = aspParams(i)

        If (Not spParam.ParameterName.StartsWith("@")) Then
          Throw New ApplicationException( _
           "Parameter name missing leading '@'. Parameter: " + _
           spParam.ParameterName)
        End If

        ' Add the parameter to the SQL statement.
        If TypeOf spParam.Value Is String Then
          ' A String value produces LIKE here too, so a value without wildcards still has '%' and
          ' '_' treated as patterns.
          lstWhereParams.Add( _
           "[" + spParam.ParameterName.Trim(New Char() {"@"c}) + "] LIKE " + _
           spParam.ParameterName)
        Else
          ' A non-String value is compared with '='.
          lstWhereParams.Add( _
           "[" + spParam.ParameterName.Trim(New Char() {"@"c}) + "] = " + _
           spParam.ParameterName)
        End If
      Next

      If (lstWhereParams.Count > 0) Then
        strSql += " WHERE " + Join(lstWhereParams.ToArray(), " AND ")
      End If

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        ' Open the connection.
        scConnection.Open()

        ' Create the command.
        Using scCommand = New SqlCommand(strSql, scConnection)
          ' Set the command timeout.
          scCommand.CommandTimeout = 15
          scCommand.Parameters.AddRange(aspParams)

          ' Create the data adapter.
          Using sdDataAdapter = New SqlDataAdapter(scCommand)
            ' Fill the table.
            GetRecordLike = New clsDsNORLELIA_DCCTable()
            ' Every row matching all conditions is loaded into the typed data set.
            sdDataAdapter.Fill(GetRecordLike, "NORLELIA_DCCTable")
          End Using
        End Using

        ' Close the connection.
        scConnection.Close()
      End Using

    Catch excError As System.Threading.ThreadAbortException
      Throw

    Catch excError As Exception
      Throw New ApplicationException( _
       "clsDbNORLELIA_DCCTable.GetRecord: " + _
       "Error retrieving data from table ""NORLELIA_DCCTable"": " + _
       excError.Message, excError)

    End Try
  End Function

  ' METHOD:         GetDataRow()
  ' DESCRIPTION:    Return a filled record.
  Friend Shared Function GetDataRow( _
   ByVal scConnection As SqlConnection) _
   As clsDbNORLELIA_DCCTable.clsDrNORLELIA_DCCTable
    Dim strSql As String

    ' Starting from Nothing means an empty result returns Nothing rather than throwing, so callers
    ' must test for Nothing.
    GetDataRow = Nothing

    Try
      ' There is no WHERE clause, so the query reads the whole table even though only one row is
      ' kept.
      strSql = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

      ' Create the command.
      Using scCommand = New SqlCommand(strSql, scConnection)
        ' Set the command timeout.
        scCommand.CommandTimeout = 15

        ' Create the data adapter.
        Using sdDataAdapter = New SqlDataAdapter(scCommand)
          ' Fill the table.
          Using dt = New clsDbNORLELIA_DCCTable.clsDtNORLELIA_DCCTable()
            ' The adapter fills a standalone typed DataTable, not a data set. Fill opens the
            ' caller's connection if it is closed and restores it to its prior state afterwards.
            sdDataAdapter.Fill(dt)

            ' Only one row expected.
            If dt.Rows.Count > 0 Then
              ' Only the first row is kept. Without an ORDER BY, SQL does not define which stored
              ' row comes first. The cast to the typed row class relies on the typed table
              ' creating rows of that class.
              GetDataRow = CType(dt.Rows(0), clsDbNORLELIA_DCCTable.clsDrNORLELIA_DCCTable)
            End If
          End Using
        End Using
      End Using

    Catch excError As System.Threading.ThreadAbortException
      Throw

    Catch excError As Exception
      ' The error is wrapped with the "GetDataRow" prefix; the caller's connection is not closed
      ' or disposed here.
      Throw New ApplicationException( _
       "clsDbNORLELIA_DCCTable.GetDataRow: " + _
       "Error retrieving data from table ""NORLELIA_DCCTable"": " + _
       excError.Message, excError)

    End Try
  End Function

  ' METHOD:         GetDataRow()
  ' DESCRIPTION:    Return a filled record.
  Friend Shared Function GetDataRow( _
   ByVal scConnection As SqlConnection, _
   ByVal ParamArray aspParams() As SqlParameter) _
   As clsDbNORLELIA_DCCTable.clsDrNORLELIA_DCCTable
    Dim lstWhereParams As List(Of String)
    Dim spParam As SqlParameter
    Dim strSql As String
    Dim i As Integer

    ' Nothing is returned when no row matches the filter.
    GetDataRow = Nothing

    Try
      lstWhereParams = New List(Of String)()
      strSql = "SELECT [TransactionNo], [EPSReferenceNumber], [PosID], [StoreID], [ApprovalCode], [Amount], [TxnDate], [Field1], [Field2], [ConvRate], [CardReadMethod], [CustCurrNumericCode] FROM [NORLELIA_DCCTable]"

      ' The loop builds "[column] = @name" conditions exactly as GetDataSet does; LIKE is never
      ' used here.
      For i = 0 To aspParams.Length - 1
        spParam = aspParams(i)

        If (Not spParam.ParameterName.StartsWith("@")) Then
          Throw New ApplicationException( _
           "Parameter name missing leading '@'. Parameter: " + _
           spParam.ParameterName)
        End If

        ' Add the parameter to the SQL statement.
        lstWhereParams.Add( _
         "[" + spParam.ParameterName.Trim(New Char() {"@"c}) + "] = " + _
         spParam.ParameterName)
      Next

      ' Choose parameters that identify one record, for example @TransactionNo = 1001. Only the
      ' first matching row is returned and any extras are dropped silently.
      If (lstWhereParams.Count > 0) Then
        strSql += " WHERE " + Join(lstWhereParams.ToArray(), " AND ")
      End If

      ' Create the command.
      Using scCommand = New SqlCommand(strSql, scConnection)
        ' Set the command timeout.
        scCommand.CommandTimeout = 15
        ' The parameters run on the caller's connection, so the query takes part in whatever state
        ' that connection carries.
        scCommand.Parameters.AddRange(aspParams)

        ' Create the data adapter.
        Using sdDataAdapter = New SqlDataAdapter(scCommand)
          ' Fill the table.
          Using dt = New clsDbNORLELIA_DCCTable.clsDtNORLELIA_DCCTable()
            sdDataAdapter.Fill(dt)

            ' Only one row expected.
            If dt.Rows.Count > 0 Then
              ' This takes the first row of the filtered result; Nothing is returned when nothing
              ' matches.
              GetDataRow = CType(dt.Rows(0), clsDbNORLELIA_DCCTable.clsDrNORLELIA_DCCTable)
            End If
          End Using
        End Using
      End Using

    Catch excError As System.Threading.ThreadAbortException
      Throw

    Catch excError As Exception
      ' The original exception is kept as the inner exception, so a failure on the caller's
      ' connection can still be traced.
      Throw New ApplicationException( _
       "clsDbNORLELIA_DCCTable.GetDataRow: " + _
       "Error retrieving data from table ""NORLELIA_DCCTable"": " + _
       excError.Message, excError)

    End Try
  End Function

#End Region

End Class
