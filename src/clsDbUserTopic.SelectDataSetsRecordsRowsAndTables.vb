' Reads rows of the UserTopic table and returns them as a filled typed data set, a single typed
' row or a typed table, depending on the method. Each method builds one SELECT of the same five
' columns, may add a WHERE clause or an ORDER BY text, and runs it through a SqlDataAdapter with a
' 15-second timeout. Any failure other than a thread abort is wrapped in an ApplicationException
' that keeps the original as its inner exception. SqlParameter filters become WHERE terms named
' after the parameters themselves, so @ContextID filters the ContextID column. The Like variants
' compare String values with LIKE and other values with =. The row and table methods take a
' SqlTransaction so they can read inside work the caller has already begun on the same connection.
Option Strict On
Option Explicit On
Imports System.Data.SqlClient
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbUserTopic

#Region " GetDataSet "

  Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsUserTopic
    Dim lstWhere As List(Of String)
    Dim strSQL As String

    Try

      'Create List of WHERE clauses
      lstWhere = New List(Of String)

      strSQL = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"

      For Each spParam As SqlParameter In aspParams
        ' The '@' is required because each name is used twice: as the placeholder in the SQL text
        ' and, with the '@' stripped, as the column name. A name without it is rejected before any
        ' SQL is sent.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' Only String values switch to LIKE, so wildcards such as % must be inside the value
        ' itself. A string without wildcards matches much like equality, while numbers, dates,
        ' Nothing and DBNull all take the = branch.
        If TypeOf spParam.Value Is String Then
          ' Trim removes '@' from both ends of the name, so "@Title" yields the column [Title].
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      ' Terms are joined with AND, so a row must satisfy every parameter; no WHERE is added when
      ' the array is empty.
      If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      Using scCommand As New SqlCommand(strSQL, scConnection)

        ' The timeout is 15 seconds, shorter than the SqlCommand default of 30, so a blocked read
        ' fails sooner.
        scCommand.CommandTimeout = 15

        ' Attaching the same parameter objects that the WHERE text names is what binds each
        ' placeholder to its value. An SqlParameter can belong to only one command's collection at
        ' a time, so reuse with another command needs new objects.
        scCommand.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(scCommand)

          GetDataSetLike = New clsDsUserTopic
          ' Fill loads the "UserTopic" table of the typed set. If the connection is closed, Fill
          ' opens it and closes it again; an open connection is left open.
          daAdapter.Fill(GetDataSetLike, "UserTopic")

        End Using

      End Using

    Catch exThread As Threading.ThreadAbortException
      ' A thread abort is rethrown as is so the general handler below does not wrap it.
      Throw
    Catch exError As Exception
      ' Any other error, including the missing '@' check above, is wrapped with the table name
      ' while the original is kept as the inner exception.
      Throw New ApplicationException("clsDbUserTopic.GetDataSet: Error retrieving data from table ""UserTopic"": " & exError.Message, exError)
    End Try
  End Function

  ''' <summary>
  ''' Filters the same way as GetDataSetLike, then appends strOrderBy verbatim after ORDER BY, for
  ''' example "[Title] DESC". The text must be valid SQL for the selected columns; an empty string
  ''' makes the statement fail and surface as the wrapped ApplicationException.
  ''' </summary>
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsUserTopic
    Dim lstWhere As List(Of String)
    Dim strSQL As String

    Try

      'Create List of WHERE clauses
      lstWhere = New List(Of String)

      strSQL = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        If TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      ' ORDER BY has to follow the WHERE clause, which is why it is appended only after the
      ' filters are in place.
      strSQL &= " ORDER BY " & strOrderBy

      Using scCommand As New SqlCommand(strSQL, scConnection)

        scCommand.CommandTimeout = 15

        scCommand.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(scCommand)

          GetDataSetLikeSort = New clsDsUserTopic
          daAdapter.Fill(GetDataSetLikeSort, "UserTopic")

        End Using

      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbUserTopic.GetDataSet: Error retrieving data from table ""UserTopic"": " & exError.Message, exError)
    End Try
  End Function

#End Region

#Region " GetDataSet "

  ''' <summary>
  ''' Reads the row whose ID equals intID into a new typed set. If no row matches, the set's table
  ''' is simply empty and no error is raised.
  ''' </summary>
  Friend Shared Overloads Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsUserTopic
    Dim strSQL As String

    Try

      'Create SQL command to read the record for the supplied ID
      strSQL = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic] WHERE [ID] = @ID"

      Using scCommand As New SqlCommand(strSQL, scConnection)

        scCommand.CommandTimeout = 15

        ' AddWithValue infers the SQL type from the Integer, so @ID is bound as an int.
        scCommand.Parameters.AddWithValue("@ID", intID)

        Using daAdapter As New SqlDataAdapter(scCommand)

          GetDataSet = New clsDsUserTopic
          daAdapter.Fill(GetDataSet, "UserTopic")

        End Using

      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbUserTopic.GetDataSet: Error retrieving data from table ""UserTopic"": " & exError.Message, exError)
    End Try
  End Function

  ''' <summary>
  ''' Filters on ID as GetDataSet does, then orders the result by strOrderBy, which is appended
  ''' unchanged after ORDER BY.
  ''' </summary>
  Friend Shared Overloads Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsUserTopic
    Dim strSQL As String

    Try

      'Create SQL command to read the record for the supplied ID
      strSQL = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic] WHERE [ID] = @ID" & " ORDER BY " & strOrderBy

      Using scCommand As New SqlCommand(strSQL, scConnection)

        scCommand.CommandTimeout = 15

        scCommand.Parameters.AddWithValue("@ID", intID)

        Using daAdapter As New SqlDataAdapter(scCommand)

          GetDataSetSort = New clsDsUserTopic
          daAdapter.Fill(GetDataSetSort, "UserTopic")

        End Using

      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbUserTopic.GetDataSet: Error retrieving data from table ""UserTopic"": " & exError.Message, exError)
    End Try
  End Function

#End Region

#Region " Get Record "

  ''' <summary>
  ''' Returns the same data as GetDataSet for one ID; only the method name in the error text
  ''' differs.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsUserTopic
    Dim strSQL As String

    Try

      'Create SQL command to read the record for the supplied ID
      strSQL = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic] WHERE [ID] = @ID"

      Using scCommand As New SqlCommand(strSQL, scConnection)

        scCommand.CommandTimeout = 15

        scCommand.Parameters.AddWithValue("@ID", intID)

        Using daAdapter As New SqlDataAdapter(scCommand)

          GetRecord = New clsDsUserTopic
          daAdapter.Fill(GetRecord, "UserTopic")

        End Using

      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbUserTopic.GetRecord: Error retrieving data from table ""UserTopic"": " & exError.Message, exError)
    End Try
  End Function

  ''' <summary>
  ''' Unlike the Like variants, every parameter here becomes an exact = comparison, strings
  ''' included, so "Intro%" matches only that literal text.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsUserTopic
    Dim lstWhere As List(Of String)
    Dim strSQL As String

    Try

      'Create List of WHERE clauses
      lstWhere = New List(Of String)

      strSQL = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      ' With several parameters the terms are ANDed; with none, every row of the table is loaded.
      If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      Using scCommand As New SqlCommand(strSQL, scConnection)

        scCommand.CommandTimeout = 15

        scCommand.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(scCommand)

          GetRecord = New clsDsUserTopic
          daAdapter.Fill(GetRecord, "UserTopic")

        End Using

      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbUserTopic.GetRecord: Error retrieving data from table ""UserTopic"": " & exError.Message, exError)
    End Try
  End Function

  ''' <summary>
  ''' Builds its WHERE clause the same way as GetDataSetLike: String values use LIKE and all others
  ''' use =.
  ''' </summary>
  Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsUserTopic
    Dim lstWhere As List(Of String)
    Dim strSQL As String

    Try

      'Create List of WHERE clauses
      lstWhere = New List(Of String)

      strSQL = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        If TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      Using scCommand As New SqlCommand(strSQL, scConnection)

        scCommand.CommandTimeout = 15

        scCommand.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(scCommand)

          GetRecordLike = New clsDsUserTopic
          daAdapter.Fill(GetRecordLike, "UserTopic")

        End Using

      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbUserTopic.GetRecord: Error retrieving data from table ""UserTopic"": " & exError.Message, exError)
    End Try
  End Function

#End Region

#Region " Get DataRow "

  ''' <summary>
  ''' Returns the first row of the whole table, or Nothing when the table is empty. With no ORDER
  ''' BY, the server decides which row comes first.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrUserTopic
    Dim strSQL As String

    ' Set before the Try so that an empty result leaves Nothing as the return value.
    GetDataRow = Nothing
    Try

      strSQL = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"

      ' The transaction is passed so the read runs inside work the caller has begun on this
      ' connection. SqlClient rejects a command without it while a local transaction is pending on
      ' that connection.
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

        scCommand.CommandTimeout = 15

        Using daAdapter As New SqlDataAdapter(scCommand)

          Using dtTable As New clsDtUserTopic
            ' Filling the typed table makes each row a clsDrUserTopic, which is what lets the
            ' DirectCast below succeed.
            daAdapter.Fill(dtTable)
            ' Only the first row is returned, even when the query yields several.
            If dtTable.Rows.Count > 0 Then GetDataRow = DirectCast(dtTable.Rows(0), clsDrUserTopic)
          End Using

        End Using

      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbUserTopic.GetDataRow: Error retrieving data from table ""UserTopic"": " & exError.Message, exError)
    End Try
  End Function

  ''' <summary>
  ''' Builds exact = filters from the parameters, as GetRecord does, and returns the first matching
  ''' row or Nothing.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrUserTopic
    Dim lstWhere As List(Of String)
    Dim strSQL As String

    GetDataRow = Nothing
    Try

      'Create List of WHERE clauses
      lstWhere = New List(Of String)

      strSQL = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(scCommand)

          Using dtTable As New clsDtUserTopic
            daAdapter.Fill(dtTable)
            If dtTable.Rows.Count > 0 Then GetDataRow = DirectCast(dtTable.Rows(0), clsDrUserTopic)
          End Using

        End Using

      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbUserTopic.GetDataRow: Error retrieving data from table ""UserTopic"": " & exError.Message, exError)
    End Try
  End Function

  ''' <summary>
  ''' Works like GetDataRow with parameters, except that String values compare with LIKE. When
  ''' several rows match, only the first one read is returned.
  ''' </summary>
  Friend Shared Overloads Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrUserTopic
    Dim lstWhere As List(Of String)
    Dim strSQL As String

    GetDataRowLike = Nothing
    Try

      'Create List of WHERE clauses
      lstWhere = New List(Of String)

      strSQL = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        If TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(scCommand)

          Using dtTable As New clsDtUserTopic
            daAdapter.Fill(dtTable)
            If dtTable.Rows.Count > 0 Then GetDataRowLike = DirectCast(dtTable.Rows(0), clsDrUserTopic)
          End Using

        End Using

      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbUserTopic.GetDataRow: Error retrieving data from table ""UserTopic"": " & exError.Message, exError)
    End Try
  End Function

  ''' <summary>
  ''' Looks up a single row by ID within the caller's transaction and returns Nothing when no row
  ''' has that ID.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrUserTopic
    Dim strSQL As String

    GetDataRow = Nothing
    Try

      'Create SQL command to read the record for the supplied ID
      strSQL = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic] WHERE [ID] = @ID"

      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddWithValue("@ID", intID)

        Using daAdapter As New SqlDataAdapter(scCommand)

          Using dtTable As New clsDtUserTopic
            daAdapter.Fill(dtTable)
            If dtTable.Rows.Count > 0 Then GetDataRow = DirectCast(dtTable.Rows(0), clsDrUserTopic)
          End Using

        End Using

      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbUserTopic.GetDataRow: Error retrieving data from table ""UserTopic"": " & exError.Message, exError)
    End Try
  End Function

#End Region

#Region " Get DataTable "

  ''' <summary>
  ''' Reads every row of the table, unfiltered and unsorted, into a new typed table under the
  ''' caller's transaction.
  ''' </summary>
  Friend Shared Overloads Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtUserTopic
    Dim strSQL As String

    Try

      strSQL = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"

      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

        scCommand.CommandTimeout = 15

        Using daAdapter As New SqlDataAdapter(scCommand)

          GetDataTable = New clsDtUserTopic
          ' Filling a DataTable directly needs no table name, unlike the data set methods above.
          daAdapter.Fill(GetDataTable)

        End Using

      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbUserTopic.GetDataTable: Error retrieving data from table ""UserTopic"": " & exError.Message, exError)
    End Try
  End Function

  ''' <summary>
  ''' Returns all rows ordered by strOrderBy, placed verbatim after ORDER BY, under the caller's
  ''' transaction.
  ''' </summary>
  Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtUserTopic
    Dim strSQL As String

    Try

      strSQL = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]" & " ORDER BY " & strOrderBy

      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

        scCommand.CommandTimeout = 15

        Using daAdapter As New SqlDataAdapter(scCommand)

          GetDataTableSort = New clsDtUserTopic
          daAdapter.Fill(GetDataTableSort)

        End Using

      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException("clsDbUserTopic.GetDataTable: Error retrieving data from table ""UserTopic"": " & exError.Message, exError)
    End Try
  End Function

#End Region

End Class
