Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbExchange


#Region " Public FillBy Functions (return one data row) "

#Region " Fill By Parameters "
  ''' <summary>
  ''' Returns only one datarow from the "Exchange" table, using the specified WHERE clause parameters, in the ACTIVE Data Source.
  ''' Replaces String Equals condition with LIKE condition
  ''' </summary>
  ''' <param name="scConnection">Required connection to the ACTIVE Data Source</param>
  Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrExchange

    Dim drData As clsDrExchange = Nothing
    Try

      'Dynamically build a WHERE clause from the passed parameters
      Dim listWhere As New List(Of String)

      Dim strSql As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"

      For Each sp As SqlParameter In aspParams
        ' The name is checked before any of it is pasted into the SQL. This exception is raised
        ' inside the Try, so callers receive it wrapped by the catch below.
        If Not IsValidParameterName(sp.ParameterName) Then Throw New ApplicationException("Parameter name missing leading '@' or not a column name. Parameter: " & sp.ParameterName)
        ' String values are compared with LIKE, so "%" and "_" inside the value act as wildcards:
        ' "ABC%" matches every value starting with "ABC". Non-string values, DBNull included, use
        ' "=".
        If TypeOf sp.Value Is String Then
          ' Trim removes the leading "@", so "@Status" yields "[Status] LIKE @Status".
          listWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          listWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next

      ' Conditions are joined with AND, so every parameter must match. With no parameters there is
      ' no WHERE clause and the whole table is read.
      If listWhere.Count > 0 Then strSql &= " WHERE " & Join(listWhere.ToArray, " AND ")

      Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)
        ' Seconds. A query running longer fails and reaches the caller wrapped by the catch below.
        sqlCommand.CommandTimeout = 15
        ' The caller's parameter objects are attached to this command. A SqlParameter can belong
        ' to only one parameter collection at a time, so each call needs parameters not already
        ' added to another command.
        sqlCommand.Parameters.AddRange(aspParams)
        Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
          Using dtData As New clsDtExchange
            sqlAdapter.Fill(dtData)
            If dtData.Rows.Count > 0 Then
              ' Only the first row is kept. No ORDER BY is given, so when several rows match,
              ' which one comes back is not fixed; with no parameters it can be any row of the
              ' table.
              drData = CType(dtData.Rows(0), clsDrExchange)
            End If
          End Using
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      ' Rethrown as-is so that a thread abort is not turned into the ApplicationException below.
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbExchange.GetDataRow: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

    End Try
    ' Nothing when no row matched.
    Return drData
  End Function
#End Region


#End Region


#Region " Public FillBy Functions (return multiple data rows in a datatable) "

#Region " Get All Rows No Sort "
  'Does not allow ordering

  ''' <summary>
  ''' Returns all datarows in the "Exchange" table, in the ACTIVE Data Source
  ''' </summary>
  ''' <param name="scConnection">Required connection to the ACTIVE Data Source</param>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) As clsDtExchange

    Dim dtData As clsDtExchange
    Try


      Dim strSql As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"

      Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)
        sqlCommand.CommandTimeout = 15
        Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
          ' Created inside the Try. Every failure path throws, so the Return is reached only after
          ' a successful fill.
          dtData = New clsDtExchange
          sqlAdapter.Fill(dtData)
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbExchange.GetDataTable: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

    End Try
    Return dtData
  End Function
#End Region

#Region " Get All Rows With 'ORDER BY' Clause "
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDtExchange

    Dim dtData As clsDtExchange
    Try


      Dim strSql As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"
      ' ORDER BY column names cannot be passed as SQL parameters, so the sort text is validated
      ' before being concatenated.
      strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

      Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)
        sqlCommand.CommandTimeout = 15
        Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
          dtData = New clsDtExchange
          sqlAdapter.Fill(dtData)
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbExchange.GetDataTable: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

    End Try
    Return dtData
  End Function
#End Region

#Region " Fill By Parameters - No Sort "
  ''' <summary>
  ''' Returns all datarows from the "Exchange" table, using the specified WHERE clause parameters, in the ACTIVE Data Source.
  ''' </summary>
  ''' <param name="scConnection">Required connection to the ACTIVE Data Source</param>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtExchange

    Dim dtData As clsDtExchange
    Try

      'Dynamically build a WHERE clause from the passed parameters
      Dim listWhere As New List(Of String)

      Dim strSql As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"

      For Each sp As SqlParameter In aspParams
        If Not IsValidParameterName(sp.ParameterName) Then Throw New ApplicationException("Parameter name missing leading '@' or not a column name. Parameter: " & sp.ParameterName)
        ' Unlike the LIKE variants, every parameter here is an exact "=" match, strings included.
        listWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next

      ' With "@Status" and "@ProcessorCode" this gives " WHERE [Status] = @Status AND
      ' [ProcessorCode] = @ProcessorCode".
      If listWhere.Count > 0 Then strSql &= " WHERE " & Join(listWhere.ToArray, " AND ")

      Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)
        sqlCommand.CommandTimeout = 15
        sqlCommand.Parameters.AddRange(aspParams)
        Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
          dtData = New clsDtExchange
          sqlAdapter.Fill(dtData)
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbExchange.GetDataTable: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

    End Try
    Return dtData
  End Function
#End Region

#Region " Fill By Parameters - With 'ORDER BY' clause "
  ''' <summary>
  ''' Returns all datarows from the "Exchange" table, using the specified WHERE clause parameters, in the ACTIVE Data Source.
  ''' </summary>
  ''' <param name="strOrderBy">Optional list of columns for ORDER BY clause (without the words 'ORDER BY'), eg "ID DESC, DateCreated"</param>
  ''' <param name="scConnection">Required connection to the ACTIVE Data Source</param>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtExchange

    Dim dtData As clsDtExchange
    Try

      'Dynamically build a WHERE clause from the passed parameters
      Dim listWhere As New List(Of String)

      Dim strSql As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"

      For Each sp As SqlParameter In aspParams
        If Not IsValidParameterName(sp.ParameterName) Then Throw New ApplicationException("Parameter name missing leading '@' or not a column name. Parameter: " & sp.ParameterName)
        listWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next

      If listWhere.Count > 0 Then strSql &= " WHERE " & Join(listWhere.ToArray, " AND ")
      ' ORDER BY must follow the WHERE clause, so it is appended last.
      strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

      Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)
        sqlCommand.CommandTimeout = 15
        sqlCommand.Parameters.AddRange(aspParams)
        Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
          dtData = New clsDtExchange
          sqlAdapter.Fill(dtData)
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbExchange.GetDataTable: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

    End Try
    Return dtData
  End Function
#End Region

#Region " Fill By Parameters - No Sort (LIKE) "
  ''' <summary>
  ''' Returns all datarows from the "Exchange" table, using the specified WHERE clause parameters.
  ''' Replaces String Equals condition with LIKE condition
  ''' </summary>
  ''' <param name="scConnection">Required connection to the ACTIVE Data Source</param>
  Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtExchange

    Dim dtData As clsDtExchange
    Try

      'Dynamically build a WHERE clause from the passed parameters
      Dim listWhere As New List(Of String)

      Dim strSql As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"

      For Each sp As SqlParameter In aspParams
        If Not IsValidParameterName(sp.ParameterName) Then Throw New ApplicationException("Parameter name missing leading '@' or not a column name. Parameter: " & sp.ParameterName)
        ' Same rule as the single-row version: strings use LIKE, with "%" and "_" as wildcards,
        ' and other values use "=".
        If TypeOf sp.Value Is String Then
          listWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          listWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next

      If listWhere.Count > 0 Then strSql &= " WHERE " & Join(listWhere.ToArray, " AND ")

      Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)
        sqlCommand.CommandTimeout = 15
        sqlCommand.Parameters.AddRange(aspParams)
        Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
          dtData = New clsDtExchange
          sqlAdapter.Fill(dtData)
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbExchange.GetDataTable: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

    End Try
    Return dtData
  End Function
#End Region

#Region " Fill By Parameters - With Sort Order (LIKE) "
  ''' <summary>
  ''' Returns all datarows from the "Exchange" table, using the specified WHERE clause parameters.
  ''' Replaces String Equals condition with LIKE condition
  ''' </summary>
  ''' <param name="scConnection">Required connection to the ACTIVE Data Source</param>
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtExchange

    Dim dtData As clsDtExchange
    Try

      'Dynamically build a WHERE clause from the passed parameters
      Dim listWhere As New List(Of String)

      Dim strSql As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"

      For Each sp As SqlParameter In aspParams
        If Not IsValidParameterName(sp.ParameterName) Then Throw New ApplicationException("Parameter name missing leading '@' or not a column name. Parameter: " & sp.ParameterName)
        If TypeOf sp.Value Is String Then
          listWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          listWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next

      If listWhere.Count > 0 Then strSql &= " WHERE " & Join(listWhere.ToArray, " AND ")
      ' ORDER BY goes after the WHERE clause and only after the sort text has passed the column
      ' check.
      strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

      Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)
        sqlCommand.CommandTimeout = 15
        sqlCommand.Parameters.AddRange(aspParams)
        Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
          dtData = New clsDtExchange
          sqlAdapter.Fill(dtData)
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbExchange.GetDataTable: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

    End Try
    Return dtData
  End Function
#End Region

#End Region

#Region " Public FillBy int ID Functions (return one data row) "

#Region " Get One Row By ID "

  ''' <summary>
  ''' Returns one datarow from the "Exchange" table, using the specified int ID, in the ACTIVE Data Source.
  ''' </summary>
  ''' <param name="intID">Required int ID</param>
  ''' <param name="scConnection">Required connection to the ACTIVE Data Source</param>
  Friend Shared Overloads Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDrExchange

    Dim drData As clsDrExchange = Nothing
    Try


      Dim strSql As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange] WHERE [ID] = @ID"

      Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)
        sqlCommand.CommandTimeout = 15
        ' The ID goes in as a parameter and is never pasted into the SQL text.
        sqlCommand.Parameters.AddWithValue("@ID", intID)
        Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
          Using dtData As New clsDtExchange
            sqlAdapter.Fill(dtData)
            If dtData.Rows.Count > 0 Then
              ' If more than one row carries this ID, only the first is returned.
              drData = CType(dtData.Rows(0), clsDrExchange)
            End If
          End Using
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbExchange.GetDataRow: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

    End Try
    Return drData
  End Function

  ''' <summary>
  ''' Returns a datatable with the datarow from the "Exchange" table that has the specified int ID, in the ACTIVE Data Source.
  ''' </summary>
  ''' <param name="intID">Required int ID</param>
  ''' <param name="scConnection">Required connection to the ACTIVE Data Source</param>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDtExchange

    Dim dtData As clsDtExchange
    Try


      Dim strSql As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange] WHERE [ID] = @ID"

      Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)
        sqlCommand.CommandTimeout = 15
        sqlCommand.Parameters.AddWithValue("@ID", intID)
        Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
          dtData = New clsDtExchange
          sqlAdapter.Fill(dtData)
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbExchange.GetDataTable: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

    End Try
    Return dtData
  End Function
#End Region

#Region " Get One Row By ID WITH sort "
  ''' <summary>
  ''' Returns a datatable with the datarow from the "Exchange" table that has the specified int ID, in the ACTIVE Data Source.
  ''' </summary>
  ''' <param name="intID">Required int ID</param>
  ''' <param name="strOrderBy">Optional list of columns for ORDER BY clause (without the words 'ORDER BY'), eg "ID DESC, DateCreated"</param>
  ''' <param name="scConnection">Required connection to the ACTIVE Data Source</param>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDtExchange

    Dim dtData As clsDtExchange
    Try


      Dim strSql As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange] WHERE [ID] = @ID"

      ' Sorting a single-ID lookup only changes the order if more than one row carries that ID.
      strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

      Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)
        sqlCommand.CommandTimeout = 15
        sqlCommand.Parameters.AddWithValue("@ID", intID)
        Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
          dtData = New clsDtExchange
          sqlAdapter.Fill(dtData)
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbExchange.GetDataTable: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

    End Try
    Return dtData
  End Function
#End Region


#End Region

#Region " Public FillBy Functions (return a whole dataset) "

#Region " Get All Rows No Sort "
  ''' <summary>
  ''' Returns a dataset with just one datatable inside, the "Exchange" table, in the ACTIVE Data Source
  ''' </summary>
  ''' <param name="scConnection">Required connection to the ACTIVE Data Source</param>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsExchange

    Dim dsData As clsDsExchange
    Try

      Dim strSql As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"

      Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)
        sqlCommand.CommandTimeout = 15
        Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
          dsData = New clsDsExchange
          ' Rows load into the dataset's table named "Exchange"; without the name, the adapter
          ' would use the default name "Table".
          sqlAdapter.Fill(dsData, "Exchange")
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbExchange.GetDataSet: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

    End Try
    Return dsData
  End Function
#End Region

#Region " Get All Rows With 'ORDER BY' Clause "
  ''' <summary>
  ''' Returns a dataset with just one datatable inside, the "Exchange" table, using the specified parameters, in the ACTIVE Data Source
  ''' </summary>
  ''' <param name="strOrderBy">Optional list of columns for ORDER BY clause (without the words 'ORDER BY'), eg "ID DESC, DateCreated"</param>
  ''' <param name="scConnection">Required connection to the ACTIVE Data Source</param>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDsExchange

    Dim dsData As clsDsExchange
    Try


      Dim strSql As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"
      strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

      Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)
        sqlCommand.CommandTimeout = 15
        Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
          dsData = New clsDsExchange
          sqlAdapter.Fill(dsData, "Exchange")
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbExchange.GetDataSet: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

    End Try
    Return dsData
  End Function
#End Region

#Region " Get All Rows With Parameters - No Sort "
  ''' <summary>
  ''' Returns a dataset with just one datatable inside, the "Exchange" table, using the specified parameters, in the ACTIVE Data Source
  ''' </summary>
  ''' <param name="scConnection">Required connection to the ACTIVE Data Source</param>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsExchange

    Dim dsData As clsDsExchange
    Try


      'Dynamically build a WHERE clause from the passed parameters
      Dim listWhere As New List(Of String)

      Dim strSql As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"

      For Each sp As SqlParameter In aspParams
        If Not IsValidParameterName(sp.ParameterName) Then Throw New ApplicationException("Parameter name missing leading '@' or not a column name. Parameter: " & sp.ParameterName)
        ' Exact "=" matches only, strings included; the conditions are joined with AND below.
        listWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next

      If listWhere.Count > 0 Then strSql &= " WHERE " & Join(listWhere.ToArray, " AND ")

      Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)
        sqlCommand.CommandTimeout = 15
        sqlCommand.Parameters.AddRange(aspParams)
        Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
          dsData = New clsDsExchange
          sqlAdapter.Fill(dsData, "Exchange")
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbExchange.GetDataSet: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

    End Try
    Return dsData
  End Function
#End Region

#Region " Get All Rows With Parameters - With 'ORDER BY' Clause "
  ''' <summary>
  ''' Returns a dataset with just one datatable inside, the "Exchange" table, using the specified parameters, in the ACTIVE Data Source
  ''' </summary>
  ''' <param name="strOrderBy">Optional list of columns for ORDER BY clause (without the words 'ORDER BY'), eg "ID DESC, DateCreated"</param>
  ''' <param name="scConnection">Required connection to the ACTIVE Data Source</param>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsExchange

    Dim dsData As clsDsExchange
    Try


      'Dynamically build a WHERE clause from the passed parameters
      Dim listWhere As New List(Of String)

      Dim strSql As String = "SELECT [ID], [DBTimeStamp], [DateCreated], [LastUpdated], [ProcessorCode], [Data], [Status], [Comment] FROM [Exchange]"

      For Each sp As SqlParameter In aspParams
        If Not IsValidParameterName(sp.ParameterName) Then Throw New ApplicationException("Parameter name missing leading '@' or not a column name. Parameter: " & sp.ParameterName)
        listWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next

      If listWhere.Count > 0 Then strSql &= " WHERE " & Join(listWhere.ToArray, " AND ")
      strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

      Using sqlCommand As New SqlClient.SqlCommand(strSql, scConnection)
        sqlCommand.CommandTimeout = 15
        sqlCommand.Parameters.AddRange(aspParams)
        Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
          dsData = New clsDsExchange
          sqlAdapter.Fill(dsData, "Exchange")
        End Using
      End Using

    Catch exThreadAbort As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbExchange.GetDataSet: Error retrieving data from table ""Exchange"": " & ex.Message, ex)

    End Try
    Return dsData
  End Function
#End Region

#End Region

#Region " SQL Text Checks "
  'A parameter name is pasted into the SQL as column name and placeholder, so it may only be '@' and word characters
  Private Shared Function IsValidParameterName(ByVal strName As String) As Boolean
    ' The name is spliced into the SQL twice, as column and as placeholder, so only "@" followed
    ' by letters, digits or underscores passes. "@Status" passes; "Status" and "@Status; x" do
    ' not.
    Return Text.RegularExpressions.Regex.IsMatch(strName, "^@\w+$")
  End Function

  'Allows only a list of the table's columns, each optionally followed by ASC or DESC
  Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
    ' A null or blank value means no sort order; a constant expression is returned so the words
    ' ORDER BY still form valid SQL without ordering the rows.
    If String.IsNullOrWhiteSpace(strOrderBy) Then Return "(SELECT NULL)"
    ' These names mirror the SELECT column list. A column added there must also be added here
    ' before it can be sorted on.
    Dim astrColumns() As String = {"ID", "DBTimeStamp", "DateCreated", "LastUpdated", "ProcessorCode", "Data", "Status", "Comment"}
    ' Each comma-separated item must be one column name with an optional direction. An empty item,
    ' as from "ID," or ",ID", has no words and is rejected.
    For Each strItem As String In strOrderBy.Split(","c)
      Dim astrWords() As String = strItem.Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
      ' Brackets around a column are stripped before the lookup, and column and direction are
      ' compared without regard to case. So "[ID] desc, DateCreated" passes, while "ID DESC NULLS"
      ' (three words) or "ID;" fails.
      If astrWords.Length = 0 OrElse astrWords.Length > 2 _
        OrElse Not astrColumns.Contains(astrWords(0).TrimStart("["c).TrimEnd("]"c), StringComparer.OrdinalIgnoreCase) _
        OrElse (astrWords.Length = 2 AndAlso Not {"ASC", "DESC"}.Contains(astrWords(1).ToUpperInvariant())) Then
        Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
      End If
    Next
    ' The caller's text is returned as given, not rebuilt from the checked words, so its brackets
    ' and casing reach the SQL as written.
    Return strOrderBy
  End Function
#End Region

End Class
