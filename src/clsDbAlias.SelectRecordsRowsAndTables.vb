Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbAlias

#Region " Shared Methods "

#Region " GetRecord "

  ''' <summary>
  '''   Returns a DataSet filled with all columns and rows from the Alias table based on
  '''   a SqlConnection to a Sql Server database.
  ''' </summary>
  ''' <param name="scConnection">
  '''   The Connection to be used when filling the DataSet.
  ''' </param>
  ''' <param name="intID">
  '''   The ID to be used as selection criteria to fill the DataSet.
  ''' </param>
  ''' <returns>
  '''   A DataSet filled with all columns and rows from the Alias table.
  ''' </returns>
  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
      ByVal intID As Integer) As clsDsAlias

    ' Looks up rows by [ID] without a transaction. If no row has that ID, the Alias table comes
    ' back empty rather than raising an exception. Because no transaction is attached, this cannot
    ' run on a connection that has a pending local SqlTransaction; SqlClient rejects such a
    ' command.
    Dim strSql As String

    ' The ThreadAbortException catch must stay ahead of the general Exception catch. Catch clauses
    ' are tested in order, and the general one would otherwise wrap the abort in an
    ' ApplicationException.
    Try
      '-----------------------------------------------------------------------------
      ' The SQL select statement
      '-----------------------------------------------------------------------------
      strSql = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] FROM [Alias] WHERE [ID] = @ID"

      Using cmdSelect As New SqlCommand(strSql, scConnection)
        ' This is 15 seconds, half the SqlCommand default of 30. A slower query raises a timeout
        ' SqlException, which reaches the caller wrapped in the ApplicationException below.
        cmdSelect.CommandTimeout = 15

        '---------------------------------------------------------------------------
        ' The parameters and their values
        '---------------------------------------------------------------------------
        cmdSelect.Parameters.AddWithValue("@ID", intID)

        Using sdaAlias As New SqlDataAdapter(cmdSelect)

          '-------------------------------------------------------------------------
          ' Fill the new DataSet
          '-------------------------------------------------------------------------
          GetRecord = New clsDsAlias
          ' Passing "Alias" as the source table name sends the rows into the DataSet's table of
          ' that name. Any other name would make Fill add a new, untyped table instead. Fill opens
          ' a closed connection and closes it again afterwards, and leaves an already open
          ' connection open.
          sdaAlias.Fill(GetRecord, "Alias")

        End Using
      End Using

    Catch errException As System.Threading.ThreadAbortException
      '---------------------------------------------------------------------------
      ' This is not an error. This exception is generated as a result
      ' of calling "Application.Exit()" in the error handler
      ' !!! DO NOT INSERT CALL TO HANDLER HERE !!!
      '---------------------------------------------------------------------------
      Throw

    Catch errException As Exception
      '---------------------------------------------------------------------------
      ' Trap and handle errors.
      '---------------------------------------------------------------------------
      Throw New ApplicationException( _
          "clsDbAlias.GetRecord: Error retrieving data from " & _
          "table ""Alias"": " & _
          errException.Message, _
          errException)
    End Try
  End Function

  ''' <summary>
  '''   Returns a DataSet filled with all columns and rows from the Alias table based on
  '''   a SqlConnection to a Sql Server database.
  ''' </summary>
  ''' <param name="scConnection">
  '''   The Connection to be used when filling the DataSet.
  ''' </param>
  ''' <param name="aspParams">
  '''   An array of SqlParameter objects to be used as selection criteria
  '''   to fill the DataSet.
  ''' </param>
  ''' <returns>
  '''   A DataSet filled with the requested rows and columns from the Alias table.
  ''' </returns>
  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDsAlias

    ' Builds an exact-match filter from the caller's parameters and then adds those same
    ' SqlParameter objects to the command. A SqlParameter can belong to only one
    ' SqlParameterCollection at a time, so callers should build new parameter objects for each
    ' call. Each name may appear only once, because a repeated name declares the same variable
    ' twice and the query fails.
    Dim lstWhere As List(Of String)
    Dim strSql As String

    ' Follows the same catch order and wrapping as the ID lookup. The original exception is kept
    ' as InnerException.
    Try
      lstWhere = New List(Of String)

      '-----------------------------------------------------------------------------
      ' The SQL select statement
      '-----------------------------------------------------------------------------
      strSql = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] FROM [Alias]"

      '-----------------------------------------------------------------------------
      ' Add each parameter to the WHERE clause.
      '-----------------------------------------------------------------------------
      For Each spParam As SqlParameter In aspParams
        ' Without this check, a name such as "ItemID" would produce "[ItemID] = ItemID". That
        ' compares the column with itself instead of with the parameter value, so the filter would
        ' stop filtering.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & _
              spParam.ParameterName)
        End If
        ' The parameter name doubles as the column name. "@ItemID" becomes "[ItemID] = @ItemID",
        ' so every name must match a column of [Alias] once the '@' is removed. Trim strips every
        ' leading and trailing '@', not just the first one.
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
            spParam.ParameterName)
      Next

      '-----------------------------------------------------------------------------
      ' Add the WHERE clause if there is one.
      '-----------------------------------------------------------------------------
      If lstWhere.Count > 0 Then
        ' Conditions are joined with AND, so a row must satisfy every filter. With no parameters
        ' the WHERE clause is left off and every row in [Alias] comes back. For example, @ItemID =
        ' 42 and @Alias = "X" give "SELECT ... FROM [Alias] WHERE [ItemID] = @ItemID AND [Alias] =
        ' @Alias".
        strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      '-----------------------------------------------------------------------------
      ' Create the command.
      '-----------------------------------------------------------------------------
      Using cmdSelect As New SqlCommand(strSql, scConnection)
        cmdSelect.CommandTimeout = 15

        '---------------------------------------------------------------------------
        ' Append the parameters.
        '---------------------------------------------------------------------------
        cmdSelect.Parameters.AddRange(aspParams)

        '---------------------------------------------------------------------------
        ' The DataAdapter needs to fill the dsAlias DataSet using this command.
        '---------------------------------------------------------------------------
        Using sdaAlias As New SqlDataAdapter(cmdSelect)

          '-------------------------------------------------------------------------
          ' Fill the new DataSet
          '-------------------------------------------------------------------------
          GetRecord = New clsDsAlias
          ' As in the ID lookup, the name "Alias" routes the rows into the typed table.
          sdaAlias.Fill(GetRecord, "Alias")

        End Using
      End Using

    Catch errException As System.Threading.ThreadAbortException
      '---------------------------------------------------------------------------
      ' This is not an error. This exception is generated as a result
      ' of calling "Application.Exit()" in the error handler
      ' !!! DO NOT INSERT CALL TO HANDLER HERE !!!
      '---------------------------------------------------------------------------
      Throw

    Catch errException As Exception
      '---------------------------------------------------------------------------
      ' Trap and handle errors.
      '---------------------------------------------------------------------------
      Throw New ApplicationException( _
          "clsDbAlias.GetRecord: Error retrieving data from " & _
          "table ""Alias"": " & _
          errException.Message, _
          errException)
    End Try
  End Function

  ''' <summary>
  '''   Returns a DataSet filled with all columns and rows from the Alias table based on
  '''   a SqlConnection to a Sql Server database.
  ''' </summary>
  ''' <param name="scConnection">
  '''   The Connection to be used when filling the DataSet.
  ''' </param>
  ''' <param name="aspParams">
  '''   An array of SqlParameter objects to be used as selection criteria
  '''   to fill the DataSet.
  ''' </param>
  ''' <returns>
  '''   A DataSet filled with the requested rows and columns from the Alias table.
  ''' </returns>
  Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDsAlias

    ' Follows the same rules as the exact-match GetRecord, except that string values are compared
    ' with LIKE. For example, @ItemID = 42 and @Alias = "AB%" give "... WHERE [ItemID] = @ItemID
    ' AND [Alias] LIKE @Alias".
    Dim lstWhere As List(Of String)
    Dim strSql As String

    ' Follows the same catch order and wrapping as GetRecord.
    Try
      lstWhere = New List(Of String)

      '-----------------------------------------------------------------------------
      ' The SQL select statement
      '-----------------------------------------------------------------------------
      strSql = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] FROM [Alias]"

      '-----------------------------------------------------------------------------
      ' Add each parameter to the WHERE clause.
      '-----------------------------------------------------------------------------
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & _
              spParam.ParameterName)
        End If

        ' The choice between LIKE and = follows the runtime type of Value, not its SqlDbType, and
        ' only a String value gets LIKE. A DBNull or Nothing value falls to "=", and "= NULL"
        ' matches no row while ANSI_NULLS is on. Wildcards must already be in the value: "AB%"
        ' matches every alias that starts with AB, while "AB" with no wildcard acts as an exact
        ' match. A literal '%', '_' or '[' in the value is read as a pattern character.
        If TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
              spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
              spParam.ParameterName)
        End If
      Next

      '-----------------------------------------------------------------------------
      ' Add the WHERE clause if there is one.
      '-----------------------------------------------------------------------------
      If lstWhere.Count > 0 Then
        strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      '-----------------------------------------------------------------------------
      ' Create the command.
      '-----------------------------------------------------------------------------
      Using cmdSelect As New SqlCommand(strSql, scConnection)
        cmdSelect.CommandTimeout = 15

        '---------------------------------------------------------------------------
        ' Append the parameters.
        '---------------------------------------------------------------------------
        cmdSelect.Parameters.AddRange(aspParams)

        '---------------------------------------------------------------------------
        ' The DataAdapter needs to fill the dsAlias DataSet using this command.
        '---------------------------------------------------------------------------
        Using sdaAlias As New SqlDataAdapter(cmdSelect)

          '-------------------------------------------------------------------------
          ' Fill the new DataSet
          '-------------------------------------------------------------------------
          GetRecordLike = New clsDsAlias
          ' As in the ID lookup, the name "Alias" routes the rows into the typed table.
          sdaAlias.Fill(GetRecordLike, "Alias")

        End Using
      End Using

    Catch errException As System.Threading.ThreadAbortException
      '---------------------------------------------------------------------------
      ' This is not an error. This exception is generated as a result
      ' of calling "Application.Exit()" in the error handler
      ' !!! DO NOT INSERT CALL TO HANDLER HERE !!!
      '---------------------------------------------------------------------------
      Throw

    Catch errException As Exception
      '---------------------------------------------------------------------------
      ' Trap and handle errors.
      '---------------------------------------------------------------------------
      Throw New ApplicationException( _
          "clsDbAlias.GetRecord: Error retrieving data from " & _
          "table ""Alias"": " & _
          errException.Message, _
          errException)
    End Try
  End Function

#End Region

#Region " GetDataRow "

  ''' <summary>
  '''   Returns the first DataRow after filling the Alias table using the specified
  '''   SqlTransaction.
  ''' </summary>
  ''' <param name="scConnection">
  '''   The Connection to be used when filling the DataTables
  ''' </param>
  ''' <param name="stTransaction">
  '''   The Transaction to be used when filling the DataTables
  ''' </param>
  ''' <returns>
  '''   The first DataRow in the Alias table.
  ''' </returns>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction) As clsDbAlias.clsDrAlias

    ' Reads the whole table but keeps only its first row. With no ORDER BY, SQL Server guarantees
    ' no row order, so which row comes first is not fixed. stTransaction must belong to
    ' scConnection and must still be open.
    Dim strSql As String

    Try
      '-----------------------------------------------------------------------------
      ' The SQL select statement
      '-----------------------------------------------------------------------------
      strSql = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] FROM [Alias]"

      ' Attaching stTransaction runs the read inside the caller's transaction, so it sees that
      ' transaction's uncommitted changes. SqlClient rejects a command whose transaction is not
      ' the connection's current one.
      Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15

        Using sdaAlias As New SqlDataAdapter(cmdSelect)
          ' The DirectCast below works only if clsDtAlias creates its rows as clsDrAlias. Any
          ' other row type would raise InvalidCastException.
          Using dtAlias As New clsDbAlias.clsDtAlias
            '-------------------------------------------------------------------------
            ' Fill the one row DataTable.
            '-------------------------------------------------------------------------
            sdaAlias.Fill(dtAlias)
            ' This guard keeps an empty result from indexing Rows(0). When it is skipped, the
            ' return value is never assigned and stays Nothing, so callers must test for Nothing.
            If dtAlias.Rows.Count > 0 Then
              '-----------------------------------------------------------------------
              ' Return the first DataRow.
              '-----------------------------------------------------------------------
              GetDataRow = DirectCast(dtAlias.Rows(0), clsDbAlias.clsDrAlias)
            End If
          End Using
        End Using
      End Using

    Catch errException As System.Threading.ThreadAbortException
      '---------------------------------------------------------------------------
      ' This is not an error. This exception is generated as a result
      ' of calling "Application.Exit()" in the error handler
      ' !!! DO NOT INSERT CALL TO HANDLER HERE !!!
      '---------------------------------------------------------------------------
      Throw

    Catch errException As Exception
      '---------------------------------------------------------------------------
      ' Trap and handle errors.
      '---------------------------------------------------------------------------
      Throw New ApplicationException( _
          "clsDbAlias.GetDataRow: Error retrieving data from " & _
          "table ""Alias"": " & _
          errException.Message, _
          errException)

    End Try
  End Function

  ''' <summary>
  '''   Returns the first DataRow after filling the Alias table using the specified
  '''   SqlTransaction and applying the specified query parameters.
  ''' </summary>
  ''' <param name="scConnection">
  '''   The Connection to be used when filling the DataTables
  ''' </param>
  ''' <param name="stTransaction">
  '''   The Transaction to be used when filling the DataTables
  ''' </param>
  ''' <param name="aspParams">
  '''   An array of SqlParameter objects to be used as selection criteria
  '''   to fill the DataTables.
  ''' </param>
  ''' <returns>
  '''   The first DataRow in the Alias table.
  ''' </returns>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDbAlias.clsDrAlias

    ' Builds the same exact-match WHERE clause as GetRecord, run inside stTransaction. Only the
    ' first match is returned, and with several matches, which one comes first is not fixed
    ' because there is no ORDER BY.
    Dim lstWhere As List(Of String)
    Dim strSql As String

    Try
      lstWhere = New List(Of String)

      '-----------------------------------------------------------------------------
      ' The SQL select statement
      '-----------------------------------------------------------------------------
      strSql = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] FROM [Alias]"

      '-----------------------------------------------------------------------------
      ' Add each parameter to the WHERE clause.
      '-----------------------------------------------------------------------------
      For Each spParam As SqlParameter In aspParams
        ' As in GetRecord, a name without '@' would compare the column with itself.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & _
              spParam.ParameterName)
        End If
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
            spParam.ParameterName)
      Next

      '-----------------------------------------------------------------------------
      ' Add the WHERE clause if there is one.
      '-----------------------------------------------------------------------------
      If lstWhere.Count > 0 Then
        ' Filters are joined with AND, and an empty ParamArray drops the WHERE clause, so the
        ' first row of the whole table is returned.
        strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      '-----------------------------------------------------------------------------
      ' Create the command.
      '-----------------------------------------------------------------------------
      Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15

        '---------------------------------------------------------------------------
        ' Append the parameters.
        '---------------------------------------------------------------------------
        cmdSelect.Parameters.AddRange(aspParams)

        Using sdaAlias As New SqlDataAdapter(cmdSelect)
          Using dtAlias As New clsDbAlias.clsDtAlias
            '-------------------------------------------------------------------------
            ' Fill the one row DataTable.
            '-------------------------------------------------------------------------
            sdaAlias.Fill(dtAlias)
            ' When nothing matches, the return value stays Nothing.
            If dtAlias.Rows.Count > 0 Then
              '-----------------------------------------------------------------------
              ' Return the first DataRow.
              '-----------------------------------------------------------------------
              GetDataRow = DirectCast(dtAlias.Rows(0), clsDbAlias.clsDrAlias)
            End If
          End Using
        End Using
      End Using

    Catch errException As System.Threading.ThreadAbortException
      '---------------------------------------------------------------------------
      ' This is not an error. This exception is generated as a result
      ' of calling "Application.Exit()" in the error handler
      ' !!! DO NOT INSERT CALL TO HANDLER HERE !!!
      '---------------------------------------------------------------------------
      Throw

    Catch errException As Exception
      '---------------------------------------------------------------------------
      ' Trap and handle errors.
      '---------------------------------------------------------------------------
      Throw New ApplicationException( _
          "clsDbAlias.GetDataRow: Error retrieving data from " & _
          "table ""Alias"": " & _
          errException.Message, _
          errException)

    End Try
  End Function

  ''' <summary>
  '''   Returns the first DataRow after filling the Alias table using the specified
  '''   SqlTransaction and applying the specified query parameters.
  ''' </summary>
  ''' <param name="scConnection">
  '''   The Connection to be used when filling the DataTables
  ''' </param>
  ''' <param name="stTransaction">
  '''   The Transaction to be used when filling the DataTables
  ''' </param>
  ''' <param name="aspParams">
  '''   An array of SqlParameter objects to be used as selection criteria
  '''   to fill the DataTables.
  ''' </param>
  ''' <returns>
  '''   The first DataRow in the Alias table.
  ''' </returns>
  Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDbAlias.clsDrAlias

    ' Builds a LIKE filter for String values and an exact filter for all others. A pattern such as
    ' "AB%" can match many aliases, of which only one row with no fixed choice is returned.
    Dim lstWhere As List(Of String)
    Dim strSql As String

    Try
      lstWhere = New List(Of String)

      '-----------------------------------------------------------------------------
      ' The SQL select statement
      '-----------------------------------------------------------------------------
      strSql = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] FROM [Alias]"

      '-----------------------------------------------------------------------------
      ' Add each parameter to the WHERE clause.
      '-----------------------------------------------------------------------------
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & _
              spParam.ParameterName)
        End If

        ' Only a String Value selects LIKE. DBNull or Nothing falls to "=", which matches no row
        ' while ANSI_NULLS is on.
        If TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
              spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
              spParam.ParameterName)
        End If
      Next

      '-----------------------------------------------------------------------------
      ' Add the WHERE clause if there is one.
      '-----------------------------------------------------------------------------
      If lstWhere.Count > 0 Then
        strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      '-----------------------------------------------------------------------------
      ' Create the command.
      '-----------------------------------------------------------------------------
      Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15

        '---------------------------------------------------------------------------
        ' Append the parameters.
        '---------------------------------------------------------------------------
        cmdSelect.Parameters.AddRange(aspParams)

        Using sdaAlias As New SqlDataAdapter(cmdSelect)
          Using dtAlias As New clsDbAlias.clsDtAlias
            '-------------------------------------------------------------------------
            ' Fill the one row DataTable.
            '-------------------------------------------------------------------------
            sdaAlias.Fill(dtAlias)
            ' When nothing matches, the return value stays Nothing.
            If dtAlias.Rows.Count > 0 Then
              '-----------------------------------------------------------------------
              ' Return the first DataRow.
              '-----------------------------------------------------------------------
              GetDataRowLike = DirectCast(dtAlias.Rows(0), clsDbAlias.clsDrAlias)
            End If
          End Using
        End Using
      End Using

    Catch errException As System.Threading.ThreadAbortException
      '---------------------------------------------------------------------------
      ' This is not an error. This exception is generated as a result
      ' of calling "Application.Exit()" in the error handler
      ' !!! DO NOT INSERT CALL TO HANDLER HERE !!!
      '---------------------------------------------------------------------------
      Throw

    Catch errException As Exception
      '---------------------------------------------------------------------------
      ' Trap and handle errors.
      '---------------------------------------------------------------------------
      Throw New ApplicationException( _
          "clsDbAlias.GetDataRow: Error retrieving data from " & _
          "table ""Alias"": " & _
          errException.Message, _
          errException)

    End Try
  End Function

  ''' <summary>
  '''   Returns a DataRow with all columns of the matching row in the Alias table based
  '''   on a SqlConnection to a Sql Server database or Nothing if no matching rows are
  '''   found.
  ''' </summary>
  ''' <param name="scConnection">
  '''   The Connection to be used when filling the DataTable.
  ''' </param>
  ''' <param name="stTransaction">
  '''   The Transaction to be used when filling the DataTable.
  ''' </param>
  ''' <param name="intID">
  '''   The ID to be used as selection criteria to fill the DataTable.
  ''' </param>
  ''' <returns>
  '''   A DataRow with all columns of the matching row in the Alias table.
  ''' </returns>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal intID As Integer) As clsDbAlias.clsDrAlias

    ' Looks up by [ID] inside stTransaction and returns Nothing when no row has that ID. If
    ' several rows share the ID, only the first is kept.
    Dim strSql As String

    Try
      '-----------------------------------------------------------------------------
      ' The SQL select statement
      '-----------------------------------------------------------------------------
      strSql = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] FROM [Alias] WHERE [ID] = @ID"

      Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15

        '---------------------------------------------------------------------------
        ' The parameters and their values
        '---------------------------------------------------------------------------
        cmdSelect.Parameters.AddWithValue("@ID", intID)

        Using sdaAlias As New SqlDataAdapter(cmdSelect)
          Using dtAlias As New clsDbAlias.clsDtAlias
            '-------------------------------------------------------------------------
            ' Fill the one row DataTable.
            '-------------------------------------------------------------------------
            sdaAlias.Fill(dtAlias)
            ' The guard leaves the return value as Nothing when no row has that ID.
            If dtAlias.Rows.Count > 0 Then
              '-----------------------------------------------------------------------
              ' Return the first DataRow.
              '-----------------------------------------------------------------------
              GetDataRow = DirectCast(dtAlias.Rows(0), clsDbAlias.clsDrAlias)
            End If
          End Using
        End Using
      End Using

    Catch errException As System.Threading.ThreadAbortException
      '---------------------------------------------------------------------------
      ' This is not an error. This exception is generated as a result
      ' of calling "Application.Exit()" in the error handler
      ' !!! DO NOT INSERT CALL TO HANDLER HERE !!!
      '---------------------------------------------------------------------------
      Throw

    Catch errException As Exception
      '---------------------------------------------------------------------------
      ' Trap and handle errors.
      '---------------------------------------------------------------------------
      Throw New ApplicationException( _
          "clsDbAlias.GetDataRow: Error retrieving data from " & _
          "table ""Alias"": " & _
          errException.Message, _
          errException)

    End Try
  End Function

#End Region

#Region " GetDataTable "

  ''' <summary>
  '''   Returns a DataTable filled with all columns and rows from the Alias table
  '''   based on the specified SqlConnection and SqlTransaction.
  ''' </summary>
  ''' <param name="scConnection">
  '''   The Connection to be used when filling the DataTable.
  ''' </param>
  ''' <param name="stTransaction">
  '''   The Transaction to be used when filling the DataTable.
  ''' </param>
  ''' <returns>
  '''   A DataTable filled with all columns and rows from the Alias table.
  ''' </returns>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction) As clsDbAlias.clsDtAlias

    ' Returns every row. An empty table gives an empty clsDtAlias, never Nothing.
    Dim strSql As String

    Try
      '-----------------------------------------------------------------------------
      ' The SQL select statement
      '-----------------------------------------------------------------------------
      strSql = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] FROM [Alias]"

      Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15

        '---------------------------------------------------------------------------
        ' The DataAdapter needs to fill the dtAlias DataTable using this
        ' command.
        '---------------------------------------------------------------------------
        Using sdaAlias As New SqlDataAdapter(cmdSelect)

          '-------------------------------------------------------------------------
          ' Fill the new DataTable
          '-------------------------------------------------------------------------
          GetDataTable = New clsDbAlias.clsDtAlias
          ' A new table per call matters, because Fill adds to whatever rows the table already
          ' holds.
          sdaAlias.Fill(GetDataTable)

        End Using
      End Using

    Catch errException As System.Threading.ThreadAbortException
      '---------------------------------------------------------------------------
      ' This is not an error. This exception is generated as a result
      ' of calling "Application.Exit()" in the error handler
      ' !!! DO NOT INSERT CALL TO HANDLER HERE !!!
      '---------------------------------------------------------------------------
      Throw

    Catch errException As Exception
      '---------------------------------------------------------------------------
      ' Trap and handle errors.
      '---------------------------------------------------------------------------
      Throw New ApplicationException( _
          "clsDbAlias.GetDataTable: Error retrieving data from " & _
          "table ""Alias"": " & _
          errException.Message, _
          errException)
    End Try
  End Function

  ''' <summary>
  '''   Returns a DataTable filled with all columns and rows from the Alias table
  '''   based on the specified SQL Sort and using the specified SqlConnection
  '''   and SqlTransaction.
  ''' </summary>
  ''' <param name="strOrderBy">
  '''   The SQL Sort to sort the DataTable.
  ''' </param>
  ''' <param name="scConnection">
  '''   The Connection to be used when filling the DataTable.
  ''' </param>
  ''' <param name="stTransaction">
  '''   The Transaction to be used when filling the DataTable.
  ''' </param>
  ''' <returns>
  '''   A DataTable filled with all columns and rows from the Alias table.
  ''' </returns>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction) As clsDbAlias.clsDtAlias

    ' strOrderBy is appended as SQL text, because a sort list cannot be passed as a parameter. It
    ' must be a valid sort list over the selected columns, such as "[ItemID], [Alias] DESC". An
    ' empty or Nothing value leaves "ORDER BY " bare, and the statement then fails with a syntax
    ' error wrapped in ApplicationException.
    Dim strSql As String

    Try
      '-----------------------------------------------------------------------------
      ' The SQL select statement
      '-----------------------------------------------------------------------------
      strSql = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] FROM [Alias] ORDER BY " & _
          strOrderBy

      Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15

        '---------------------------------------------------------------------------
        ' The DataAdapter needs to fill the dtAlias DataTable using this
        ' command.
        '---------------------------------------------------------------------------
        Using sdaAlias As New SqlDataAdapter(cmdSelect)

          '-------------------------------------------------------------------------
          ' Fill the new DataTable
          '-------------------------------------------------------------------------
          GetDataTableSort = New clsDbAlias.clsDtAlias
          ' A new table per call keeps rows from earlier fills out of the result.
          sdaAlias.Fill(GetDataTableSort)

        End Using
      End Using

    Catch errException As System.Threading.ThreadAbortException
      '---------------------------------------------------------------------------
      ' This is not an error. This exception is generated as a result
      ' of calling "Application.Exit()" in the error handler
      ' !!! DO NOT INSERT CALL TO HANDLER HERE !!!
      '---------------------------------------------------------------------------
      Throw

    Catch errException As Exception
      '---------------------------------------------------------------------------
      ' Trap and handle errors.
      '---------------------------------------------------------------------------
      Throw New ApplicationException( _
          "clsDbAlias.GetDataTable: Error retrieving data from " & _
          "table ""Alias"": " & _
          errException.Message, _
          errException)
    End Try
  End Function

  ''' <summary>
  '''   Returns a DataTable filled with all columns and rows from the Alias table
  '''   based on the specified SqlConnection and SqlTransaction while applying the
  '''   specified query parameters.
  ''' </summary>
  ''' <param name="scConnection">
  '''   The Connection to be used when filling the DataTable.
  ''' </param>
  ''' <param name="stTransaction">
  '''   The Transaction to be used when filling the DataTable.
  ''' </param>
  ''' <param name="aspParams">
  '''   An array of SqlParameter objects to be used as selection criteria
  '''   to fill the DataTable.
  ''' </param>
  ''' <returns>
  '''   A DataTable filled with the requested rows and columns from the Alias table.
  ''' </returns>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDbAlias.clsDtAlias

    ' Builds an exact-match filter with every condition joined by AND. No parameters means every
    ' row comes back. New SqlParameter objects are needed on each call, since each one can sit in
    ' only one command's collection.
    Dim lstWhere As List(Of String)
    Dim strSql As String

    Try
      lstWhere = New List(Of String)

      '-----------------------------------------------------------------------------
      ' The SQL select statement
      '-----------------------------------------------------------------------------
      strSql = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] FROM [Alias]"

      '-----------------------------------------------------------------------------
      ' Add each parameter to the WHERE clause.
      '-----------------------------------------------------------------------------
      For Each spParam As SqlParameter In aspParams
        ' A name without '@' would compare the column with itself and stop filtering on it.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & _
              spParam.ParameterName)
        End If
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
            spParam.ParameterName)
      Next

      '-----------------------------------------------------------------------------
      ' Add the WHERE clause if there is one.
      '-----------------------------------------------------------------------------
      If lstWhere.Count > 0 Then
        strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      '-----------------------------------------------------------------------------
      ' Create the command.
      '-----------------------------------------------------------------------------
      Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15

        '---------------------------------------------------------------------------
        ' Append the parameters.
        '---------------------------------------------------------------------------
        cmdSelect.Parameters.AddRange(aspParams)

        '---------------------------------------------------------------------------
        ' The DataAdapter needs to fill the dtAlias DataTable using this
        ' command.
        '---------------------------------------------------------------------------
        Using sdaAlias As New SqlDataAdapter(cmdSelect)

          '-------------------------------------------------------------------------
          ' Fill the new DataTable
          '-------------------------------------------------------------------------
          GetDataTable = New clsDbAlias.clsDtAlias
          ' Fill adds rows to the table, so the table built just above must be new.
          sdaAlias.Fill(GetDataTable)

        End Using
      End Using

    Catch errException As System.Threading.ThreadAbortException
      '---------------------------------------------------------------------------
      ' This is not an error. This exception is generated as a result
      ' of calling "Application.Exit()" in the error handler
      ' !!! DO NOT INSERT CALL TO HANDLER HERE !!!
      '---------------------------------------------------------------------------
      Throw

    Catch errException As Exception
      '---------------------------------------------------------------------------
      ' Trap and handle errors.
      '---------------------------------------------------------------------------
      Throw New ApplicationException( _
          "clsDbAlias.GetDataTable: Error retrieving data from " & _
          "table ""Alias"": " & _
          errException.Message, _
          errException)
    End Try
  End Function

  ''' <summary>
  '''   Returns a DataTable filled with all columns and rows from the Alias table
  '''   based on the specified SQL Sort, SqlConnection and SqlTransaction while applying
  '''   the specified query parameters.
  ''' </summary>
  ''' <param name="strOrderBy">
  '''   The SQL Sort to sort the DataTable.
  ''' </param>
  ''' <param name="scConnection">
  '''   The Connection to be used when filling the DataTable.
  ''' </param>
  ''' <param name="stTransaction">
  '''   The Transaction to be used when filling the DataTable.
  ''' </param>
  ''' <param name="aspParams">
  '''   An array of SqlParameter objects to be used as selection criteria
  '''   to fill the DataTable.
  ''' </param>
  ''' <returns>
  '''   A DataTable filled with the requested rows and columns from the Alias table.
  ''' </returns>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDbAlias.clsDtAlias

    ' Builds the same exact-match filter as GetDataTable and then sorts by strOrderBy. The sort
    ' text goes into the SQL unchanged, so it must name columns of [Alias]. An empty sort text
    ' fails as a syntax error.
    Dim lstWhere As List(Of String)
    Dim strSql As String

    Try
      lstWhere = New List(Of String)

      '-----------------------------------------------------------------------------
      ' The SQL select statement
      '-----------------------------------------------------------------------------
      strSql = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] FROM [Alias]"

      '-----------------------------------------------------------------------------
      ' Add each parameter to the WHERE clause.
      '-----------------------------------------------------------------------------
      For Each spParam As SqlParameter In aspParams
        ' A name without '@' would compare the column with itself and stop filtering on it.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & _
              spParam.ParameterName)
        End If
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
            spParam.ParameterName)
      Next

      '-----------------------------------------------------------------------------
      ' Add the WHERE clause if there is one.
      '-----------------------------------------------------------------------------
      If lstWhere.Count > 0 Then
        ' ORDER BY is appended only after this step, because SQL requires WHERE to come before
        ' ORDER BY. Swapping the two appends would break the statement.
        strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      '-----------------------------------------------------------------------------
      ' Add the ORDER BY clause.
      '-----------------------------------------------------------------------------
      strSql &= " ORDER BY " & strOrderBy

      '-----------------------------------------------------------------------------
      ' Create the command.
      '-----------------------------------------------------------------------------
      Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15

        '---------------------------------------------------------------------------
        ' Append the parameters.
        '---------------------------------------------------------------------------
        cmdSelect.Parameters.AddRange(aspParams)

        '---------------------------------------------------------------------------
        ' The DataAdapter needs to fill the dtAlias DataTable using this
        ' command.
        '---------------------------------------------------------------------------
        Using sdaAlias As New SqlDataAdapter(cmdSelect)

          '-------------------------------------------------------------------------
          ' Fill the new DataTable
          '-------------------------------------------------------------------------
          GetDataTableSort = New clsDbAlias.clsDtAlias
          sdaAlias.Fill(GetDataTableSort)

        End Using
      End Using

    Catch errException As System.Threading.ThreadAbortException
      '---------------------------------------------------------------------------
      ' This is not an error. This exception is generated as a result
      ' of calling "Application.Exit()" in the error handler
      ' !!! DO NOT INSERT CALL TO HANDLER HERE !!!
      '---------------------------------------------------------------------------
      Throw

    Catch errException As Exception
      '---------------------------------------------------------------------------
      ' Trap and handle errors.
      '---------------------------------------------------------------------------
      Throw New ApplicationException( _
          "clsDbAlias.GetDataTable: Error retrieving data from " & _
          "table ""Alias"": " & _
          errException.Message, _
          errException)
    End Try
  End Function

  ''' <summary>
  '''   Returns a DataTable filled with all columns and rows from the Alias table
  '''   based on the specified SqlConnection and SqlTransaction while applying the
  '''   specified query parameters with LIKE for strings where possible.
  ''' </summary>
  ''' <param name="scConnection">
  '''   The Connection to be used when filling the DataTable.
  ''' </param>
  ''' <param name="stTransaction">
  '''   The Transaction to be used when filling the DataTable.
  ''' </param>
  ''' <param name="aspParams">
  '''   An array of SqlParameter objects to be used as selection criteria
  '''   to fill the DataTable.
  ''' </param>
  ''' <returns>
  '''   A DataTable filled with the requested rows and columns from the Alias table.
  ''' </returns>
  Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDbAlias.clsDtAlias

    ' String values are matched with LIKE and all other values with "=", all joined by AND. For
    ' example, @Alias = "AB%" returns every alias starting with AB. No parameters means every row
    ' comes back.
    Dim lstWhere As List(Of String)
    Dim strSql As String

    Try
      lstWhere = New List(Of String)

      '-----------------------------------------------------------------------------
      ' The SQL select statement
      '-----------------------------------------------------------------------------
      strSql = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] FROM [Alias]"

      '-----------------------------------------------------------------------------
      ' Add each parameter to the WHERE clause.
      '-----------------------------------------------------------------------------
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & _
              spParam.ParameterName)
        End If

        ' The choice follows the runtime type of Value. DBNull or Nothing takes "=", which matches
        ' no row while ANSI_NULLS is on.
        If TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
              spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
              spParam.ParameterName)
        End If
      Next

      '-----------------------------------------------------------------------------
      ' Add the WHERE clause if there is one.
      '-----------------------------------------------------------------------------
      If lstWhere.Count > 0 Then
        ' An empty ParamArray leaves this out and returns the whole table.
        strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      '-----------------------------------------------------------------------------
      ' Create the command.
      '-----------------------------------------------------------------------------
      Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15

        '---------------------------------------------------------------------------
        ' Append the parameters.
        '---------------------------------------------------------------------------
        cmdSelect.Parameters.AddRange(aspParams)

        '---------------------------------------------------------------------------
        ' The DataAdapter needs to fill the dtAlias DataTable using this
        ' command.
        '---------------------------------------------------------------------------
        Using sdaAlias As New SqlDataAdapter(cmdSelect)

          '-------------------------------------------------------------------------
          ' Fill the new DataTable
          '-------------------------------------------------------------------------
          GetDataTableLike = New clsDbAlias.clsDtAlias
          ' Fill adds rows to the table, so the table built just above must be new.
          sdaAlias.Fill(GetDataTableLike)

        End Using
      End Using

    Catch errException As System.Threading.ThreadAbortException
      '---------------------------------------------------------------------------
      ' This is not an error. This exception is generated as a result
      ' of calling "Application.Exit()" in the error handler
      ' !!! DO NOT INSERT CALL TO HANDLER HERE !!!
      '---------------------------------------------------------------------------
      Throw

    Catch errException As Exception
      '---------------------------------------------------------------------------
      ' Trap and handle errors.
      '---------------------------------------------------------------------------
      Throw New ApplicationException( _
          "clsDbAlias.GetDataTable: Error retrieving data from " & _
          "table ""Alias"": " & _
          errException.Message, _
          errException)
    End Try
  End Function

#End Region

#End Region

End Class
