#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

#Region " Imports "

Imports System.Data
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Runtime.CompilerServices

#End Region

Partial Friend NotInheritable Class clsDbNORLELIA_ChangedTenders

#Region " Shared Methods - Get Multi Row DataSet - Return clsDsNORLELIA_ChangedTenders "

  ''' <summary>
  ''' Gets a clsDsNORLELIA_ChangedTenders containing matching Records from table NORLELIA_ChangedTenders
  ''' </summary>
  ''' <param name="strOrderBy">The name of column to order the results by</param>
  ''' <param name="aspParams">
  ''' The indivdual parameters to be used in the SELECT WHERE clause.
  ''' Each parameter must have both a ColumnName and a Value.
  ''' For each parameter the ColumnName is strictly evaluated using equals (=) in the WHERE clause. 
  ''' </param>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDsNORLELIA_ChangedTenders

    Try

      ' Each parameter is used to limit the result of the SELECT
      Dim aWhereClauseItems As New List(Of String)
      For Each pParam As SqlParameter In aspParams
        ' The parameter name serves as both the SQL placeholder and the source of the column name.
        ' Without the leading @, the clause text would not refer to the parameter at all.
        If pParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
        End If
        ' The column name comes from the parameter name with the @ trimmed off, so each parameter
        ' name must match a column exactly. For example, @TenderId gives "[TenderId] = @TenderId".
        ' Trim also removes trailing @ characters.
        aWhereClauseItems.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
      Next

      Dim strSelect As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"
      ' Add the WHERE clause to the SELECT sql if there are any where conditions
      If aWhereClauseItems.Count > 0 Then
        ' The conditions are combined with AND only. For example, two parameters give "WHERE
        ' [BatchNumber] = @BatchNumber AND [TenderId] = @TenderId". With no parameters there is no
        ' WHERE clause and every row is returned.
        strSelect &= " WHERE " & Join(aWhereClauseItems.ToArray, " AND ")
      End If
      ' Only column names, brackets, commas and ASC / DESC are allowed in the ORDER BY clause
      If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
        ' The pattern allows word characters, brackets, commas and whitespace, so ASC and DESC
        ' pass as words. An empty string fails because + needs at least one character. Dots,
        ' quotes, dashes, semicolons and parentheses are all rejected, so "t.[ID]" is refused. A
        ' Nothing strOrderBy makes Regex.IsMatch throw, and that error is wrapped by the Catch
        ' below.
        Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
      End If
      ' Add the ORDER BY clause to the SELECT sql
      strSelect &= " ORDER BY " & strOrderBy

      Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSelect, scConnection)
          ' The timeout is 15 seconds. A fill that runs longer raises a SqlException, which is
          ' wrapped by the Catch below.
          scCommand.CommandTimeout = 15
          ' The parameters are added only after the SQL text is built, and each placeholder in
          ' that text must have a matching parameter here. A SqlParameter object can belong to
          ' only one command's parameter collection at a time.
          scCommand.Parameters.AddRange(aspParams)
          Using daAdapter As New SqlDataAdapter(scCommand)
            ' Assigning to the function name sets the return value. The data set is created only
            ' after the connection has opened, so any failure before this point throws instead of
            ' returning.
            GetDataSetSort = New clsDsNORLELIA_ChangedTenders
            ' The table name makes the rows fill the typed data set's NORLELIA_ChangedTenders table
            ' instead of a new table named "Table".
            daAdapter.Fill(GetDataSetSort, "NORLELIA_ChangedTenders")
          End Using
        End Using
        scConnection.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      ' Do not report or throw ThreadAbortException as an error
      Throw
    Catch ex As Exception
      ' Every failure is rethrown as an ApplicationException with the original kept as
      ' InnerException. This includes the ApplicationExceptions thrown above for a bad parameter
      ' name or ORDER BY clause.
      Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataSet: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
    End Try

  End Function
  ' GetDatasetSort()

  ''' <summary>
  ''' Gets a clsDsNORLELIA_ChangedTenders containing matching Records from table NORLELIA_ChangedTenders
  ''' </summary>
  ''' <param name="aspParams">
  ''' The indivdually parameters to be used in the SELECT WHERE clause.
  ''' Each parameter must have both a ColumnName and a Value. 
  ''' In the case of string parameters the ColumnName is selected as a match (LIKE) pattern
  ''' In the case of all other parameters the ColumnName is strictly evaluated using equals (=) in the WHERE clause. 
  ''' </param>
  Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams As SqlParameter()) As clsDsNORLELIA_ChangedTenders

    ' There is no ORDER BY clause, so the order of the rows is not defined.
    Try

      ' Each parameter is used to limit the result of the SELECT
      Dim aWhereClauseItems As New List(Of String)
      For Each pParam As SqlParameter In aspParams
        If pParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
        ElseIf TypeOf pParam.Value Is String Then
          ' Only values that are Strings are compared with LIKE. Any % or _ in the value acts as a
          ' wildcard, so "Cash%" matches both "Cash" and "Cash Out". A literal underscore matches
          ' any single character.
          aWhereClauseItems.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
        Else
          ' A DBNull value takes this = branch as well. Under the default ANSI_NULLS setting, =
          ' NULL matches no row.
          aWhereClauseItems.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
        End If
      Next

      Dim strSelect As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"
      ' Add the WHERE clause to the SELECT sql if there are any where conditions
      If aWhereClauseItems.Count > 0 Then
        strSelect &= " WHERE " & Join(aWhereClauseItems.ToArray, " AND ")
      End If

      Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSelect, scConnection)
          scCommand.CommandTimeout = 15
          ' The parameters must be added here so that the placeholders built into the WHERE clause
          ' above have values.
          scCommand.Parameters.AddRange(aspParams)
          Using daAdapter As New SqlDataAdapter(scCommand)
            GetDataSetLike = New clsDsNORLELIA_ChangedTenders
            daAdapter.Fill(GetDataSetLike, "NORLELIA_ChangedTenders")
          End Using
        End Using
        scConnection.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      ' Do not report or throw ThreadAbortException as an error
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataSet: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
    End Try

  End Function
  ' GetDataSetLike()

  ''' <summary>
  ''' Gets a clsDsNORLELIA_ChangedTenders containing matching Records from table NORLELIA_ChangedTenders
  ''' </summary>
  ''' <param name="strOrderBy">The name of column to order the results by</param>
  ''' <param name="aspParams">
  ''' The indivdually parameters to be used in the SELECT WHERE clause.
  ''' Each parameter must have both a ColumnName and a Value. 
  ''' In the case of string parameters the ColumnName is selected as a match (LIKE) pattern 
  ''' In the case of all other parameters the ColumnName is strictly evaluated using equals (=) in the WHERE clause. 
  ''' </param>
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDsNORLELIA_ChangedTenders

    Try

      ' Each parameter is used to limit the result of the SELECT
      Dim aWhereClauseItems As New List(Of String)
      For Each pParam As SqlParameter In aspParams
        If pParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
        ElseIf TypeOf pParam.Value Is String Then
          aWhereClauseItems.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
        Else
          aWhereClauseItems.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
        End If
      Next

      Dim strSelect As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"
      ' Add the WHERE clause to the SELECT sql if there are any where conditions
      If aWhereClauseItems.Count > 0 Then
        strSelect &= " WHERE " & Join(aWhereClauseItems.ToArray, " AND ")
      End If
      ' Only column names, brackets, commas and ASC / DESC are allowed in the ORDER BY clause
      If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
        Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
      End If
      ' Add the ORDER BY clause to the SELECT sql
      strSelect &= " ORDER BY " & strOrderBy

      Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSelect, scConnection)
          scCommand.CommandTimeout = 15
          ' As in GetDataSetSort, the WHERE text is built first, then validated ORDER BY text is
          ' appended, and the parameters are attached last.
          scCommand.Parameters.AddRange(aspParams)
          Using daAdapter As New SqlDataAdapter(scCommand)
            GetDataSetLikeSort = New clsDsNORLELIA_ChangedTenders
            daAdapter.Fill(GetDataSetLikeSort, "NORLELIA_ChangedTenders")
          End Using
        End Using
        scConnection.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      ' Do not report or throw ThreadAbortException as an error
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataSet: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
    End Try

  End Function
  ' GetDatasetLikeSort()

#End Region

#Region " Shared Methods - Get Single Row DataSet - Return clsDsNORLELIA_ChangedTenders "

  ''' <summary>
  ''' Gets a clsDsNORLELIA_ChangedTenders containing any and all Records from table NORLELIA_ChangedTenders
  ''' </summary>
  Friend Shared Function GetRecord() As clsDsNORLELIA_ChangedTenders

    Try

      ' There is no WHERE clause, so this returns every row in the table. An empty table gives an
      ' empty data set, never Nothing.
      Dim strSelect As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

      Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSelect, scConnection)
          scCommand.CommandTimeout = 15
          Using daAdapter As New SqlDataAdapter(scCommand)
            GetRecord = New clsDsNORLELIA_ChangedTenders
            daAdapter.Fill(GetRecord, "NORLELIA_ChangedTenders")
          End Using
        End Using
        scConnection.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      ' Do not report or throw ThreadAbortException as an error
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetRecord: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
    End Try

  End Function
  ' GetRecord()

  ''' <summary>
  ''' Gets a clsDsNORLELIA_ChangedTenders containing matching Records from table NORLELIA_ChangedTenders
  ''' </summary>
  ''' <param name="aspParams">
  ''' The indivdually parameters to be used in the SELECT WHERE clause.
  ''' Each parameter must have both a ColumnName and a Value.
  ''' For each parameter the ColumnName is strictly evaluated using equals (=) in the WHERE clause. 
  ''' </param>
  Friend Shared Function GetRecord(ByVal ParamArray aspParams As SqlParameter()) As clsDsNORLELIA_ChangedTenders

    Try

      ' Each parameter is used to limit the result of the SELECT
      Dim aWhereClauseItems As New List(Of String)
      For Each pParam As SqlParameter In aspParams
        If pParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
        End If
        ' Every parameter is compared with =, whatever the type of its value. A string containing
        ' % is therefore compared literally here.
        aWhereClauseItems.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
      Next

      Dim strSelect As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"
      ' Add the WHERE clause to the SELECT sql if there are any where conditions
      If aWhereClauseItems.Count > 0 Then
        strSelect &= " WHERE " & Join(aWhereClauseItems.ToArray, " AND ")
      End If

      Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSelect, scConnection)
          scCommand.CommandTimeout = 15
          ' With no parameters, AddRange receives an empty array and the query returns every row.
          scCommand.Parameters.AddRange(aspParams)
          Using daAdapter As New SqlDataAdapter(scCommand)
            GetRecord = New clsDsNORLELIA_ChangedTenders
            daAdapter.Fill(GetRecord, "NORLELIA_ChangedTenders")
          End Using
        End Using
        scConnection.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      ' Do not report or throw ThreadAbortException as an error
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetRecord: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
    End Try

  End Function
  ' GetRecord()

  ''' <summary>
  ''' Gets a clsDsNORLELIA_ChangedTenders containing matching Records from table NORLELIA_ChangedTenders
  ''' </summary>
  ''' <param name="aspParams">
  ''' The indivdually parameters to be used in the SELECT WHERE clause.
  ''' Each parameter must have both a ColumnName and a Value. 
  ''' In the case of string parameters the ColumnName is selected as a match (LIKE) pattern 
  ''' In the case of all other parameters the ColumnName is strictly evaluated using equals (=) in the WHERE clause. 
  ''' </param>
  Friend Shared Function GetRecordLike(ByVal ParamArray aspParams As SqlParameter()) As clsDsNORLELIA_ChangedTenders

    Try

      ' Each parameter is used to limit the result of the SELECT
      Dim aWhereClauseItems As New List(Of String)
      For Each pParam As SqlParameter In aspParams
        If pParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
        ElseIf TypeOf pParam.Value Is String Then
          aWhereClauseItems.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
        Else
          aWhereClauseItems.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
        End If
      Next

      Dim strSelect As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"
      ' Add the WHERE clause to the SELECT sql if there are any where conditions
      If aWhereClauseItems.Count > 0 Then
        strSelect &= " WHERE " & Join(aWhereClauseItems.ToArray, " AND ")
      End If

      Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSelect, scConnection)
          scCommand.CommandTimeout = 15
          scCommand.Parameters.AddRange(aspParams)
          Using daAdapter As New SqlDataAdapter(scCommand)
            GetRecordLike = New clsDsNORLELIA_ChangedTenders
            daAdapter.Fill(GetRecordLike, "NORLELIA_ChangedTenders")
          End Using
        End Using
        scConnection.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      ' Do not report or throw ThreadAbortException as an error
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetRecord: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
    End Try

  End Function
  ' GetRecordLike() 

#End Region

#Region " Shared Methods - Get DataRow - Return clsDbNORLELIA_ChangedTenders.clsDrNORLELIA_ChangedTenders "

  ''' <summary>
  ''' Gets any one and only one Record from table NORLELIA_ChangedTenders as a DataRow 
  ''' </summary>
  ''' <param name="scConnection">SqlConnection to use for database access - must be open</param>
  ''' <remarks>
  ''' An exception is thrown if scConnection is Nothing or does not have State Open
  ''' In the unlikely event that more than one row it encountered only one row will be used 
  ''' </remarks>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrNORLELIA_ChangedTenders

    Dim drData As clsDrNORLELIA_ChangedTenders = Nothing

    Try

      Dim strSelect As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

      ' The caller owns this connection, and it is neither opened nor closed here. Fill leaves the
      ' connection in the state it found it.
      Using scCommand As New SqlCommand(strSelect, scConnection)
        scCommand.CommandTimeout = 15
        Using daAdapter As New SqlDataAdapter(scCommand)
          Using dtData As New clsDtNORLELIA_ChangedTenders
            daAdapter.Fill(dtData)
            ' When no row matches, drData stays Nothing and Nothing is returned.
            If dtData.Rows.Count > 0 Then
              ' There is no ORDER BY clause, so when several rows match, which one comes first is
              ' not defined.
              drData = CType(dtData.Rows(0), clsDrNORLELIA_ChangedTenders)
            End If
          End Using
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      ' Do not report or throw ThreadAbortException as an error
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataRow: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
    End Try

    Return drData

  End Function
  '  GetDataRow()

  ''' <summary>
  ''' Gets any one and only one Record from table NORLELIA_ChangedTenders as a DataRow 
  ''' </summary>
  ''' <param name="scConnection">SqlConnection to use for database access - must be open</param>
  ''' <param name="aspParams">
  ''' The indivdually parameters to be used in the SELECT WHERE clause.
  ''' Each parameter must have both a ColumnName and a Value. 
  ''' For each parameter the ColumnName is strictly evaluated using equals (=) in the WHERE clause. 
  ''' </param>
  ''' <remarks>
  ''' An exception is thrown if scConnection is Nothing or does not have State Open
  ''' In the unlikely event that more than one row it encountered only one row will be used 
  ''' </remarks>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDrNORLELIA_ChangedTenders

    Dim drData As clsDrNORLELIA_ChangedTenders = Nothing

    Try

      ' Each parameter is used to limit the result of the SELECT
      Dim aWhereClauseItems As New List(Of String)
      ' These are the same name rules as above. Every parameter name must start with @ and equal a
      ' column name once the @ is removed.
      For Each pParam As SqlParameter In aspParams
        If pParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
        End If
        aWhereClauseItems.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
      Next

      Dim strSelect As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"
      ' Add the WHERE clause to the SELECT sql if there are any where conditions
      If aWhereClauseItems.Count > 0 Then
        strSelect &= " WHERE " & Join(aWhereClauseItems.ToArray, " AND ")
      End If

      Using scCommand As New SqlCommand(strSelect, scConnection)
        scCommand.CommandTimeout = 15
        ' The command uses the caller's connection. If that connection has an open transaction,
        ' SqlClient requires the command to be enlisted in it.
        scCommand.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlDataAdapter(scCommand)
          Using dtData As New clsDtNORLELIA_ChangedTenders
            daAdapter.Fill(dtData)
            ' When more than one row matches, all of them are still read. Only the first is kept.
            If dtData.Rows.Count > 0 Then
              drData = CType(dtData.Rows(0), clsDrNORLELIA_ChangedTenders)
            End If
          End Using
        End Using
      End Using


    Catch ex As Threading.ThreadAbortException
      ' Do not report or throw ThreadAbortException as an error
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataRow: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
    End Try

    Return drData

  End Function
  '  GetDataRow()

  ''' <summary>
  ''' Gets any one and only one Record from table NORLELIA_ChangedTenders as a DataRow 
  ''' </summary>
  ''' <param name="scConnection">SqlConnection to use for database access - must be open</param>
  ''' <param name="aspParams">
  ''' The indivdually parameters to be used in the SELECT WHERE clause.
  ''' Each parameter must have both a ColumnName and a Value. 
  ''' In the case of string parameters the ColumnName is selected as a match (LIKE) pattern 
  ''' In the case of all other parameters the ColumnName is strictly evaluated using equals (=) in the WHERE clause. 
  ''' </param>
  ''' <remarks>
  ''' An exception is thrown if scConnection is Nothing or does not have State Open
  ''' In the unlikely event that more than one row it encountered only one row will be used 
  ''' </remarks>
  Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDrNORLELIA_ChangedTenders

    Dim drData As clsDrNORLELIA_ChangedTenders = Nothing

    Try

      ' Each parameter is used to limit the result of the SELECT
      Dim aWhereClauseItems As New List(Of String)
      For Each pParam As SqlParameter In aspParams
        If pParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
        ElseIf TypeOf pParam.Value Is String Then
          ' Strings are matched as LIKE patterns and all other values with =, as in
          ' GetDataSetLike.
          aWhereClauseItems.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
        Else
          aWhereClauseItems.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
        End If
      Next

      Dim strSelect As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"
      ' Add the WHERE clause to the SELECT sql if there are any where conditions
      If aWhereClauseItems.Count > 0 Then
        strSelect &= " WHERE " & Join(aWhereClauseItems.ToArray, " AND ")
      End If

      Using scCommand As New SqlCommand(strSelect, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlDataAdapter(scCommand)
          Using dtData As New clsDtNORLELIA_ChangedTenders
            daAdapter.Fill(dtData)
            ' When nothing matches, the return value is Nothing, so callers must test for it
            ' before use.
            If dtData.Rows.Count > 0 Then
              drData = CType(dtData.Rows(0), clsDrNORLELIA_ChangedTenders)
            End If
          End Using
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      ' Do not report or throw ThreadAbortException as an error
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataRow: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
    End Try

    Return drData

  End Function
  '  GetDataRowLike()

#End Region

#Region " Shared Methods - Get DataTable - Return clsDbNORLELIA_ChangedTenders.clsDtNORLELIA_ChangedTenders "

  ''' <summary>
  ''' Gets all Records from table NORLELIA_ChangedTenders as a DataTable
  ''' </summary>
  ''' <returns>clsDtNORLELIA_ChangedTenders containing all NORLELIA_ChangedTenders records. Never returns Nothing</returns>
  ''' <param name="scConnection">SqlConnection to use for database access - must be open</param>
  ''' <remarks>
  ''' An exception is thrown if scConnection is Nothing or does not have State Open.
  ''' </remarks>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtNORLELIA_ChangedTenders

    Try

      Dim strSelect As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders]"

      Using scCommand As New SqlCommand(strSelect, scConnection)
        scCommand.CommandTimeout = 15
        Using daAdapter As New SqlDataAdapter(scCommand)
          ' The table is not in a Using block because it is handed back to the caller, who then
          ' owns it. Return leaves the adapter and command Using blocks, so both are disposed
          ' before the caller receives the table.
          Dim dtData As New clsDtNORLELIA_ChangedTenders
          daAdapter.Fill(dtData)
          Return dtData
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      ' Do not report or throw ThreadAbortException as an error
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataTable: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
    End Try

  End Function
  ' GetDatatable()

  ''' <summary>
  ''' Gets all Records from table NORLELIA_ChangedTenders as a DataTable
  ''' </summary>
  ''' <returns>clsDtNORLELIA_ChangedTenders containing all NORLELIA_ChangedTenders records. Never returns Nothing</returns>
  ''' <param name="strOrderBy">The name of column to order the results by</param>
  ''' <param name="scConnection">SqlConnection to use for database access - must be open</param>
  ''' <remarks>
  ''' An exception is thrown if scConnection is Nothing or does not have State Open.
  ''' </remarks>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtNORLELIA_ChangedTenders

    Try

      ' Only column names, brackets, commas and ASC / DESC are allowed in the ORDER BY clause
      If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
        Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
      End If

      ' The sort text is appended as it stands. For example, "[BatchNumber], [TransactionNo] DESC"
      ' sorts by batch, then by transaction number from highest to lowest.
      Dim strSelect As String = "SELECT [ID], [BatchNumber], [TransactionNo], [TenderId], [Description], [Amount], [Updated] FROM [NORLELIA_ChangedTenders] ORDER BY " & strOrderBy

      Using scCommand As New SqlCommand(strSelect, scConnection)
        scCommand.CommandTimeout = 15
        Using daAdapter As New SqlDataAdapter(scCommand)
          Dim dtData As New clsDtNORLELIA_ChangedTenders
          daAdapter.Fill(dtData)
          Return dtData
        End Using
      End Using

    Catch ex As Threading.ThreadAbortException
      ' Do not report or throw ThreadAbortException as an error
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_ChangedTenders.GetDataTable: Error retrieving data from table ""NORLELIA_ChangedTenders"": " & ex.Message, ex)
    End Try

  End Function
  ' GetDatatableSort()

#End Region

End Class
' clsDbNORLELIA_ChangedTenders
