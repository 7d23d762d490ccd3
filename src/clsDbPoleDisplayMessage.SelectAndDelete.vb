' clsDbPoleDisplayMessage.vb

Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPoleDisplayMessage

#Region "Public Methods - Select"


  ' GetDataSetSort
  '   Get all record data sorted as requested.
  '   Raises: ApplicationException
  '
  ''' <summary>
  ''' Get all record data sorted as requested.
  ''' </summary>
  Friend Shared Function GetDataSetSort( _
      ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal ParamArray aspParams() As SqlParameter) _
      As clsDsPoleDisplayMessage

    ' Any failure in this block is rewrapped by the general Catch below as an
    ' ApplicationException, including the validation throws for parameter names and sort text. Its
    ' message starts with a method label and the table name, and the original exception is kept as
    ' the inner exception.
    Try

      ' Collects one condition per parameter; the conditions are later joined with AND, so a row
      ' must satisfy all of them.
      Dim lstrWhere As New List(Of String)

      ' Fill maps these columns by name into the "PoleDisplayMessage" table of the returned
      ' dataset. A column added here also needs a matching column there.
      Dim strSqlQuery As String = _
        "SELECT " & _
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

      ' Each parameter's name doubles as the column name, so the caller chooses both the filtered
      ' column and the value. An empty aspParams adds no condition and every row of the table is
      ' returned.
      For Each parameter As SqlParameter In aspParams

        ' The name must start with '@' because SQL Server needs that prefix for a placeholder.
        ' Without this check the same text would go into the query as a bare word rather than a
        ' parameter.
        If Not parameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
        End If

        ' Trim removes '@' from both ends of the name and brackets the rest, so "@StoreID" becomes
        ' "[StoreID] = @StoreID". The column text comes straight from the parameter name.
        lstrWhere.Add( _
          "[" & parameter.ParameterName.Trim("@"c) & "] = " & _
          parameter.ParameterName)

      Next
      ' With two parameters, @StoreID and @ID, the query ends in " WHERE [StoreID] = @StoreID AND
      ' [ID] = @ID". With none, no WHERE clause is added.
      If lstrWhere.Count > 0 Then
        strSqlQuery &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
      End If
      ' The sort text is pasted into the SQL rather than passed as a parameter. Only a comma list
      ' of plain, bracketed or dotted column names, each with an optional ASC or DESC, gets
      ' through. "[Description] DESC, [ID]" passes; another word, a quote, semicolon or hyphen
      ' raises ApplicationException.
      If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*((\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then
        Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
      End If
      ' The pattern also accepts an empty or all-blank string, so this test is what keeps " ORDER
      ' BY " from being added with nothing after it. In that case rows come back in whatever order
      ' the server returns them.
      If Not String.IsNullOrWhiteSpace(strOrderBy) Then
        strSqlQuery &= " ORDER BY " & strOrderBy
      End If

      ' Runs on the caller's connection. When that connection has a pending transaction,
      ' SqlCommand requires it to be passed in stTransaction; otherwise Nothing is allowed.
      Using scCommand As New SqlCommand(strSqlQuery, scConnection, stTransaction)

        ' Gives up after 15 seconds; a timeout surfaces as a SqlException and is wrapped by the
        ' Catch below.
        scCommand.CommandTimeout = 15
        ' The caller's own SqlParameter objects are added, so their names must match the
        ' placeholders built in the loop above, and their values go to the server unchanged.
        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scCommand)

          Dim dsReturn As New clsDsPoleDisplayMessage

          ' Fill returns normally when nothing matches, leaving the table empty. Callers must
          ' check the row count rather than expect an exception.
          sdaAdapter.Fill(dsReturn, "PoleDisplayMessage")

          Return dsReturn

        End Using

      End Using

    Catch exp As System.Threading.ThreadAbortException

      ' ThreadAbortException is passed on untouched so that it does not appear as a data error.
      Throw

    Catch exp As Exception

      ' The inner exception keeps the SqlException or validation error for diagnosis; only the
      ' message prefix identifies the operation.
      Throw New ApplicationException( _
        "clsDbPoleDisplayMessage.GetDataSet: " & _
        "Error retrieving data from table """ & _
        "PoleDisplayMessage" & _
        """: " & exp.Message, exp)

    End Try

  End Function

  ' GetDataSetLike
  '   Get records data matching the query.
  '   Raises: ApplicationException
  '
  ''' <summary>
  ''' Get records data matching the query.
  ''' </summary>
  Friend Shared Function GetDataSetLike( _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal ParamArray aspParams() As SqlParameter) _
      As clsDsPoleDisplayMessage

    ' Same flow as GetDataSetSort, except string values are matched with LIKE and no sort is
    ' applied.
    Try

      Dim lstrWhere As New List(Of String)

      Dim strSqlQuery As String = _
        "SELECT " & _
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

      ' Each parameter's name is the column and its value the comparison value; an empty list
      ' returns all rows.
      For Each parameter As SqlParameter In aspParams

        ' The '@' prefix is required because the name serves both as the SQL placeholder and, once
        ' trimmed, as the column name.
        If Not parameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
        End If

        ' String values are compared with LIKE, so the caller puts wildcards in the value itself.
        ' For example, @Description = "Sale%" becomes "[Description] LIKE @Description" and
        ' matches every description starting with "Sale".
        If TypeOf parameter.Value Is String Then
          lstrWhere.Add( _
            "[" & parameter.ParameterName.Trim("@"c) & "] LIKE " & _
            parameter.ParameterName)
        Else
          ' Non-string values, numbers included, use plain equality; the choice depends on the
          ' runtime type of Value, not on the parameter's SqlDbType.
          lstrWhere.Add( _
            "[" & parameter.ParameterName.Trim("@"c) & "] = " & _
            parameter.ParameterName)
        End If

      Next
      ' Conditions are combined with AND, mixing LIKE and "=" as chosen per parameter.
      If lstrWhere.Count > 0 Then
        strSqlQuery &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
      End If

      ' Uses the caller's connection and, when given, its transaction.
      Using scCommand As New SqlCommand(strSqlQuery, scConnection, stTransaction)

        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scCommand)

          Dim dsReturn As New clsDsPoleDisplayMessage

          ' An empty result is returned as an empty table rather than raised as an error.
          sdaAdapter.Fill(dsReturn, "PoleDisplayMessage")

          Return dsReturn

        End Using

      End Using

    Catch exp As System.Threading.ThreadAbortException

      ' ThreadAbortException is not wrapped.
      Throw

    Catch exp As Exception

      ' Failures, including a missing '@', are rewrapped with the original exception kept as
      ' inner.
      Throw New ApplicationException( _
        "clsDbPoleDisplayMessage.GetDataSet: " & _
        "Error retrieving data from table """ & _
        "PoleDisplayMessage" & _
        """: " & exp.Message, exp)

    End Try

  End Function

  ' GetDataSetLikeSort
  '   Get records data matching the query (LIKE) sorted as requested.
  '   Raises: ApplicationException
  '
  ''' <summary>
  ''' Get records data matching the query (LIKE) sorted as requested.
  ''' </summary>
  Friend Shared Function GetDataSetLikeSort( _
      ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal ParamArray aspParams() As SqlParameter) _
      As clsDsPoleDisplayMessage

    ' Combines the LIKE-or-equals filter of GetDataSetLike with the checked ORDER BY of
    ' GetDataSetSort. The WHERE clause is built first because ORDER BY must follow it in the SQL.
    Try

      Dim lstrWhere As New List(Of String)

      Dim strSqlQuery As String = _
        "SELECT " & _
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

      ' Parameter names become bracketed column names; with no parameters every row is selected.
      For Each parameter As SqlParameter In aspParams

        ' Names without '@' are rejected before any SQL is built.
        If Not parameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
        End If

        ' A String value yields LIKE, so "%" and "_" in it act as wildcards; any other value type
        ' yields "=".
        If TypeOf parameter.Value Is String Then
          lstrWhere.Add( _
            "[" & parameter.ParameterName.Trim("@"c) & "] LIKE " & _
            parameter.ParameterName)
        Else
          lstrWhere.Add( _
            "[" & parameter.ParameterName.Trim("@"c) & "] = " & _
            parameter.ParameterName)
        End If

      Next
      ' Joined with AND, so every condition must hold.
      If lstrWhere.Count > 0 Then
        strSqlQuery &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
      End If
      ' Same sort-text check as GetDataSetSort. Nothing skips both the check and the ORDER BY.
      If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*((\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then
        Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
      End If
      ' Whitespace-only text passes the pattern and is skipped here, so no empty ORDER BY is
      ' produced.
      If Not String.IsNullOrWhiteSpace(strOrderBy) Then
        strSqlQuery &= " ORDER BY " & strOrderBy
      End If

      ' The command joins the caller's connection and transaction.
      Using scCommand As New SqlCommand(strSqlQuery, scConnection, stTransaction)

        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scCommand)

          Dim dsReturn As New clsDsPoleDisplayMessage

          ' Rows arrive in the order given by ORDER BY when one was added.
          sdaAdapter.Fill(dsReturn, "PoleDisplayMessage")

          Return dsReturn

        End Using

      End Using

    Catch exp As System.Threading.ThreadAbortException

      ' Passed on unchanged.
      Throw

    Catch exp As Exception

      ' Wraps the failure, keeping the cause as the inner exception.
      Throw New ApplicationException( _
        "clsDbPoleDisplayMessage.GetDataSet: " & _
        "Error retrieving data from table """ & _
        "PoleDisplayMessage" & _
        """: " & exp.Message, exp)

    End Try

  End Function

#End Region

#Region "Public Methods - Select Single Record"

  ' GetDataSet
  '   Gets an updateable dataset containing one record matching the key given.
  '   Raises: ApplicationException
  '
  ''' <summary>
  ''' Gets an updateable dataset containing one record matching the key given.
  ''' </summary>
  Friend Shared Function GetDataSet( _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal intID As Int32) _
      As clsDsPoleDisplayMessage

    ' Fetches by ID alone, with the key passed as a parameter rather than pasted into the text.
    Try

      ' The condition is fixed, so no name check or dynamic WHERE is needed.
      Dim strSqlQuery As String = _
        "SELECT " & _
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
        "FROM [PoleDisplayMessage] " & _
        "WHERE [ID] = @ID"

      Using scCommand As New SqlCommand(strSqlQuery, scConnection, stTransaction)

        scCommand.CommandTimeout = 15
        ' AddWithValue infers an int parameter from the Int32 argument.
        scCommand.Parameters.AddWithValue("@ID", intID)

        Using sdaAdapter As New SqlDataAdapter(scCommand)

          Dim dsReturn As New clsDsPoleDisplayMessage

          ' When no row has this ID, the table is left empty and no error is raised.
          sdaAdapter.Fill(dsReturn, "PoleDisplayMessage")

          Return dsReturn

        End Using

      End Using

    Catch exp As System.Threading.ThreadAbortException

      ' Not wrapped.
      Throw

    Catch exp As Exception

      ' Any database error comes back as ApplicationException with the cause inside.
      Throw New ApplicationException( _
        "clsDbPoleDisplayMessage.GetDataSet: " & _
        "Error retrieving data from table """ & _
        "PoleDisplayMessage" & _
        """: " & exp.Message, exp)

    End Try

  End Function

  ' GetRecord
  '   Gets a record matching by ID.
  '   Raises: ApplicationException
  '
  ''' <summary>
  ''' Gets a record matching by ID.
  ''' </summary>
  Friend Shared Function GetRecord( _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal intID As Int32) _
      As clsDsPoleDisplayMessage

    ' Same query, parameter and result as GetDataSet(connection, transaction, ID); only the error
    ' label differs.
    Try

      Dim strSqlQuery As String = _
        "SELECT " & _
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
        "FROM [PoleDisplayMessage] " & _
        "WHERE [ID] = @ID"

      Using scCommand As New SqlCommand(strSqlQuery, scConnection, stTransaction)

        scCommand.CommandTimeout = 15
        ' The key is typed as int through AddWithValue.
        scCommand.Parameters.AddWithValue("@ID", intID)

        Using sdaAdapter As New SqlDataAdapter(scCommand)

          Dim dsReturn As New clsDsPoleDisplayMessage

          ' Fills the dataset with every row carrying this ID, which may be none.
          sdaAdapter.Fill(dsReturn, "PoleDisplayMessage")

          Return dsReturn

        End Using

      End Using

    Catch exp As System.Threading.ThreadAbortException

      ' Passed on unchanged.
      Throw

    Catch exp As Exception

      ' The label names GetRecord so that failures can be told apart from GetDataSet.
      Throw New ApplicationException( _
        "clsDbPoleDisplayMessage.GetRecord: " & _
        "Error retrieving data from table """ & _
        "PoleDisplayMessage" & _
        """: " & exp.Message, exp)

    End Try

  End Function

  ' GetRecord
  '   Gets an editable, single record matching query.
  '   Raises: ApplicationException
  '
  ''' <summary>
  ''' Gets an editable, single record matching query.
  ''' </summary>
  Friend Shared Function GetRecord( _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal ParamArray aspParams() As SqlParameter) _
      As clsDsPoleDisplayMessage

    ' Equality-only filter on any columns named by the parameters. Every matching row is loaded,
    ' not just the first.
    Try

      Dim lstrWhere As New List(Of String)

      Dim strSqlQuery As String = _
        "SELECT " & _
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

      ' Each parameter must be named after a column, with '@' in front.
      For Each parameter As SqlParameter In aspParams

        ' Rejected names end up wrapped by the Catch below.
        If Not parameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
        End If

        ' Always "=", even for strings, so "%" in a value is matched literally.
        lstrWhere.Add( _
            "[" & parameter.ParameterName.Trim("@"c) & "] = " & _
            parameter.ParameterName)

      Next
      ' With no parameters there is no WHERE and the whole table is loaded.
      If lstrWhere.Count > 0 Then
        strSqlQuery &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
      End If

      Using scCommand As New SqlCommand(strSqlQuery, scConnection, stTransaction)

        scCommand.CommandTimeout = 15
        ' The caller's parameters supply the values for the placeholders built above.
        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scCommand)

          Dim dsReturn As New clsDsPoleDisplayMessage

          ' An empty table means no match.
          sdaAdapter.Fill(dsReturn, "PoleDisplayMessage")

          Return dsReturn

        End Using

      End Using

    Catch exp As System.Threading.ThreadAbortException

      ' Not wrapped.
      Throw

    Catch exp As Exception

      ' Wraps the failure with its cause.
      Throw New ApplicationException( _
        "clsDbPoleDisplayMessage.GetRecord: " & _
        "Error retrieving data from table """ & _
        "PoleDisplayMessage" & _
        """: " & exp.Message, exp)

    End Try

  End Function

  ' GetRecordLike
  '   Gets an editable, single record matching query (LIKE syntax).
  '   Raises: ApplicationException
  '
  ''' <summary>
  ''' Gets an editable, single record matching query (LIKE syntax).
  ''' </summary>
  Friend Shared Function GetRecordLike( _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal ParamArray aspParams() As SqlParameter) _
      As clsDsPoleDisplayMessage

    ' Like GetRecord with parameters, but string values are compared with LIKE so wildcards in
    ' them apply.
    Try

      Dim lstrWhere As New List(Of String)

      Dim strSqlQuery As String = _
        "SELECT " & _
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

      ' Column names come from the parameter names.
      For Each parameter As SqlParameter In aspParams

        ' The '@' prefix is mandatory.
        If Not parameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
        End If

        ' A String value yields "[Col] LIKE @Col"; anything else yields "[Col] = @Col".
        If TypeOf parameter.Value Is String Then
          lstrWhere.Add( _
            "[" & parameter.ParameterName.Trim("@"c) & "] LIKE " & _
            parameter.ParameterName)
        Else
          lstrWhere.Add( _
            "[" & parameter.ParameterName.Trim("@"c) & "] = " & _
            parameter.ParameterName)
        End If

      Next
      ' Conditions are combined with AND.
      If lstrWhere.Count > 0 Then
        strSqlQuery &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
      End If

      Using scCommand As New SqlCommand(strSqlQuery, scConnection, stTransaction)

        scCommand.CommandTimeout = 15
        ' Values reach the server as parameters, so quotes in them need no escaping.
        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scCommand)

          Dim dsReturn As New clsDsPoleDisplayMessage

          ' Every matching row is loaded; the caller decides what to do with more than one.
          sdaAdapter.Fill(dsReturn, "PoleDisplayMessage")

          Return dsReturn

        End Using

      End Using

    Catch exp As System.Threading.ThreadAbortException

      ' Not wrapped.
      Throw

    Catch exp As Exception

      ' Wraps the failure with its cause.
      Throw New ApplicationException( _
        "clsDbPoleDisplayMessage.GetRecord: " & _
        "Error retrieving data from table """ & _
        "PoleDisplayMessage" & _
        """: " & exp.Message, exp)

    End Try

  End Function

#End Region

#Region "Public Methods - Delete"

  ' Delete
  '   Delete a single record matching by primary key.
  '
  ''' <summary>
  ''' Delete a single record matching by primary key.
  ''' </summary>
  Friend Shared Sub Delete( _
      ByVal intID As Int32)

    ' Opens and closes its own connection, so the delete is not part of any transaction the caller
    ' holds.
    Try

      ' The key goes in as a parameter; no row matching is not an error and simply deletes
      ' nothing.
      Dim strSqlStmt As String = "DELETE FROM [PoleDisplayMessage] WHERE [ID] = @ID"

      ' The connection string comes from modDeclarations.Settings.RmsConnectionString, so this
      ' overload always targets that database.
      Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

        ' The connection must be open before ExecuteNonQuery; a failure to connect is wrapped
        ' below.
        scConnection.Open()

        Using scCommand As New SqlCommand(strSqlStmt, scConnection)

          scCommand.CommandTimeout = 15
          scCommand.Parameters.AddWithValue("@ID", intID)

          ' The affected-row count is discarded, so callers cannot tell whether a row existed.
          scCommand.ExecuteNonQuery()

        End Using

        scConnection.Close()

      End Using

    Catch exp As System.Threading.ThreadAbortException

      ' Not wrapped.
      Throw

    Catch exp As Exception

      ' Wraps the failure with its cause.
      Throw New ApplicationException( _
        "clsDbPoleDisplayMessage.Delete: " & _
        "Error deleting data from table """ & _
        "PoleDisplayMessage" & _
        """: " & exp.Message, exp)

    End Try

  End Sub

  ''' <summary>
  ''' Delete a single record matching by primary key on the given connection.
  ''' </summary>
  Friend Shared Sub Delete( _
      ByVal scConnection As SqlConnection, _
      ByVal intID As Int32)

    ' Runs on the caller's connection, which must already be open; this overload neither opens nor
    ' closes it.
    Try

      Dim strSqlStmt As String = "DELETE FROM [PoleDisplayMessage] WHERE [ID] = @ID"

      ' No transaction is passed, so SqlCommand raises an error if the connection has a pending
      ' transaction. In that case use the overload taking stTransaction.
      Using scCommand As New SqlCommand(strSqlStmt, scConnection)

        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddWithValue("@ID", intID)

        ' Deleting a missing ID succeeds silently.
        scCommand.ExecuteNonQuery()

      End Using

    Catch exp As System.Threading.ThreadAbortException

      ' Not wrapped.
      Throw

    Catch exp As Exception

      ' Wraps the failure with its cause.
      Throw New ApplicationException( _
        "clsDbPoleDisplayMessage.Delete: " & _
        "Error deleting data from table """ & _
        "PoleDisplayMessage" & _
        """: " & exp.Message, exp)

    End Try

  End Sub

  ''' <summary>
  ''' Delete a single record matching by primary key within the given transaction.
  ''' </summary>
  Friend Shared Sub Delete( _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal intID As Int32)

    ' Runs inside the caller's transaction, so the delete is undone if that transaction is rolled
    ' back and becomes permanent only on commit.
    Try

      Dim strSqlStmt As String = "DELETE FROM [PoleDisplayMessage] WHERE [ID] = @ID"

      ' stTransaction must belong to scConnection.
      Using scCommand As New SqlCommand(strSqlStmt, scConnection, stTransaction)

        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddWithValue("@ID", intID)

        ' The row count is not returned; a missing ID is not an error.
        scCommand.ExecuteNonQuery()

      End Using

    Catch exp As System.Threading.ThreadAbortException

      ' Not wrapped.
      Throw

    Catch exp As Exception

      ' Wraps the failure with its cause; the transaction is left for the caller to roll back or
      ' commit.
      Throw New ApplicationException( _
        "clsDbPoleDisplayMessage.Delete: " & _
        "Error deleting data from table """ & _
        "PoleDisplayMessage" & _
        """: " & exp.Message, exp)

    End Try

  End Sub


#End Region

#Region "Public Methods - Lookup"

  ' LookupDataRowFromTable
  '   Finds a datarow in the DataTable matching the supplied key.
  '
  Friend Shared Function LookupDataRowFromTable( _
      ByVal dtTable As clsDbPoleDisplayMessage.clsDtPoleDisplayMessage, _
      ByVal ParamArray aspParams() As SqlParameter) _
      As clsDbPoleDisplayMessage.clsDrPoleDisplayMessage

    ' Searches rows already loaded in memory, without a database call, by turning the parameters
    ' into a DataTable.Select filter string.
    Dim lstrWhere As New List(Of String)

    ' Failures, including unsupported value types, are rewrapped as ApplicationException.
    Try

      ' Build filter expression
      For Each parameter As SqlParameter In aspParams

        ' The leading '@' is dropped by Substring(1) below, so it must be present or the first
        ' letter of the column name would be lost.
        If Not parameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
            "Parameter name missing leading '@'. " & _
            "Parameter: " & parameter.ParameterName)
        End If

        ' The filter is text, so each value type is written in the DataTable expression syntax.
        If TypeOf parameter.Value Is String Then

          ' Strings are quoted and inner apostrophes doubled, so "Bob's" becomes Description =
          ' 'Bob''s'.
          lstrWhere.Add( _
              parameter.ParameterName.Substring(1) & _
              " = '" & _
              CStr(parameter.Value).Replace("'", "''") & "'")

        ElseIf TypeOf parameter.Value Is Boolean Then

          ' Booleans are written as quoted text, for example Active = 'True', which the expression
          ' evaluator converts for a Boolean column.
          lstrWhere.Add( _
              parameter.ParameterName.Substring(1) & _
              " = '" & _
              CStr(CBool(parameter.Value)) & "'")

        ElseIf TypeOf parameter.Value Is DateTime Then

          ' Dates go between # signs in the invariant-culture format, so the filter text does not
          ' depend on the machine's regional settings.
          lstrWhere.Add(String.Format( _
              CultureInfo.InvariantCulture.DateTimeFormat, _
              parameter.ParameterName.Substring(1) & " = #{0}#", _
              parameter.Value))

        ElseIf IsNumeric(parameter.Value) Then

          ' Numbers use the invariant format, so 1.5 is written as "ID = 1.5" and not "1,5" under
          ' a comma-decimal culture.
          lstrWhere.Add(String.Format( _
              CultureInfo.InvariantCulture.NumberFormat, _
              parameter.ParameterName.Substring(1) & " = {0}", _
              parameter.Value))

        Else

          ' Any other value type cannot be written into the filter and is rejected, naming the
          ' type and the field.
          Throw New ApplicationException( _
            "Cannot select by data type '" & _
            parameter.Value.GetType.ToString & _
            "' on field [" & _
            parameter.ParameterName.Substring(1) & "]")

        End If

      Next

      ' Holds the typed rows that match the filter.
      Dim drRows As clsDbPoleDisplayMessage.clsDrPoleDisplayMessage()
      ' Conditions are joined with AND. With no parameters the filter is empty and Select returns
      ' every row. The cast needs the array that Select returns to be typed rows; a failed cast is
      ' wrapped below.
      drRows = DirectCast(dtTable.Select( _
        String.Join(" AND ", lstrWhere.ToArray)), _
        clsDbPoleDisplayMessage.clsDrPoleDisplayMessage())

      ' No match gives Nothing, not an exception, so callers must test for Nothing.
      If drRows Is Nothing OrElse drRows.Length = 0 Then
        Return Nothing
      End If

      ' When several rows match, only the first one in Select's order is returned.
      Return drRows(0)

    Catch exp As System.Threading.ThreadAbortException

      ' Not wrapped.
      Throw

    Catch exp As Exception

      ' Wraps the failure with its cause.
      Throw New ApplicationException( _
        "clsDbPoleDisplayMessage.LookupDataRowFromTable: " & _
        "Error filtering data in table """ & _
        "PoleDisplayMessage" & _
        """: " & exp.Message, exp)

    End Try

  End Function

#End Region

End Class
