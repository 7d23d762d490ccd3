Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbNORLELIA_BudgetPeriod

#Region " Get Methods "

  ''' <summary>
  ''' Returns a filled typed Dataset
  ''' </summary>
  ''' <remarks>Wild cards will be used on all strings variable. Sql style.
  ''' Example ""Bob%"" will return all "Bob", "Bobby", "Bob J".
  ''' Note numeric and date will be passed as is."
  ''' </remarks>
  Friend Shared Function GetDataSetLike(ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_BudgetPeriod

    ' The ThreadAbortException handler must stay ahead of the general handler, or aborts would be
    ' wrapped in ApplicationException.
    Try
      'Build query and params
      Dim lstWhere As New List(Of String)
      ' With no parameters no WHERE clause is added and every row is returned. Several parameters
      ' are joined with AND, so a row must match all of them.
      Dim strSql As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], " & _
                             "[LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

      'Build the string for the where paramas
      For Each spParam In aspParams
        ' A name without the leading "@" would not match its placeholder in the SQL, so it is
        ' rejected before any connection is opened. The general handler below wraps this exception
        ' again.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ElseIf TypeOf (spParam.Value) Is String Then
          ' The parameter name without its "@" becomes the column name, so "@EFTType" filters
          ' [EFTType] and must match a column of NORLELIA_BudgetPeriod. Only String values get LIKE:
          ' "Bob%" matches "Bobby", and a string with no % or _ acts as an exact match.
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          ' Values that are not strings, including Nothing and DBNull, use "=". With ANSI_NULLS
          ' on, a DBNull value matches no rows.
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      'Build the where from the string built above
      If lstWhere.Count > 0 Then strSql += " WHERE " & Join(lstWhere.ToArray, " AND ")

      ' Each call opens and disposes its own connection built from Settings.RmsConnectionString.
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSql, scConnection)
          ' A query that runs longer than 15 seconds fails with SqlException, which the handler
          ' below wraps.
          scCommand.CommandTimeout = 15

          ' The caller's SqlParameter objects are attached to this command, not copied. ADO.NET
          ' allows a parameter in only one collection at a time, so build fresh parameters for
          ' each call.
          scCommand.Parameters.AddRange(aspParams)

          ' Filling into the table named "NORLELIA_BudgetPeriod" loads the rows into the typed table
          ' of the dataset. Any other name would make Fill add a separate untyped table.
          Using daAdapter As New SqlDataAdapter(scCommand)
            'Create a new Dataset
            GetDataSetLike = New clsDsNORLELIA_BudgetPeriod
            'Fill the whole dataset.
            daAdapter.Fill(GetDataSetLike, "NORLELIA_BudgetPeriod")
          End Using
        End Using
        scConnection.Close()

      End Using

    Catch eEx As ThreadAbortException
      ' Ignore threading exception that may happen when the ADO.Net garbage collector disposes of objects for some reason. Seen this here and there.
      Throw

    Catch ex As Exception
      ' Every other failure is rethrown as ApplicationException with the original kept as
      ' InnerException. This covers connection errors, timeouts and the parameter-name check.
      Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataSet: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Returns a filled typed Dataset
  ''' </summary>
  ''' <remarks>Wild cards will be used on all strings variable. Sql style.
  ''' Example ""Bob%"" will return all "Bob", "Bobby", "Bob J".
  ''' Note numeric and date will be passed as is."
  ''' </remarks>
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_BudgetPeriod

    ' Same filter rules as GetDataSetLike: string values use LIKE, other values use "=", and an
    ' empty list returns all rows.
    Try
      'Build query and params
      Dim lstWhere As New List(Of String)
      Dim strSql As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], " & _
                             "[LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

      'Build the string for the where paramas
      For Each spParam In aspParams
        ' The name is checked before use because the text after "@" becomes the column name.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ElseIf TypeOf (spParam.Value) Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      'Build the where from the string built above
      If lstWhere.Count > 0 Then strSql += " WHERE " & Join(lstWhere.ToArray, " AND ")
      strSql += " ORDER BY " & strOrderBy

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15

          ' The same parameter objects must not be passed to another call while still attached
          ' here.
          scCommand.Parameters.AddRange(aspParams)

          Using daAdapter As New SqlDataAdapter(scCommand)
            'Create a new Dataset
            GetDataSetLikeSort = New clsDsNORLELIA_BudgetPeriod
            'Fill the whole dataset.
            daAdapter.Fill(GetDataSetLikeSort, "NORLELIA_BudgetPeriod")
          End Using
        End Using
        scConnection.Close()

      End Using

    Catch eEx As ThreadAbortException
      ' Ignore threading exception that may happen when the ADO.Net garbage collector disposes of objects for some reason. Seen this here and there.
      Throw

    Catch ex As Exception
      ' Failures reach the caller as ApplicationException with the original as InnerException.
      Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataSet: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Returns a typed Dataset
  ''' </summary>
  Friend Shared Function GetRecord() As clsDsNORLELIA_BudgetPeriod

    ' No filter, so every row of the table is returned.
    Try
      'Build query and params
      Dim strSql As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], " & _
                             "[LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15

          Using daAdapter As New SqlDataAdapter(scCommand)
            'Create a new Dataset
            GetRecord = New clsDsNORLELIA_BudgetPeriod
            'Fill the whole dataset.
            daAdapter.Fill(GetRecord, "NORLELIA_BudgetPeriod")
          End Using
        End Using
        scConnection.Close()
      End Using

    Catch eEx As ThreadAbortException
      ' Ignore threading exception that may happen when the ADO.Net garbage collector disposes of objects for some reason. Seen this here and there.
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetRecord: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Returns a typed Dataset
  ''' </summary>
  ''' <remarks>Wild cards will not  be used on any variables. A lot like SQL's equals.
  ''' Numeric, Date and String will be passed as is."
  ''' </remarks>
  Friend Shared Function GetRecord(ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_BudgetPeriod

    ' Every value is compared with "=", whatever its type.
    Try
      'Build query and params
      Dim lstWhere As New List(Of String)
      Dim strSql As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], " & _
                             "[LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

      'Build the string for the where paramas
      For Each spParam In aspParams
        ' The text after "@" is used as the column name.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        Else
          ' Equality only, so a % or _ inside a string value is matched as a literal character,
          ' not as a wildcard.
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      'Build the where from the string built above
      If lstWhere.Count > 0 Then strSql += " WHERE " & Join(lstWhere.ToArray, " AND ")

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15

          ' The caller's parameters are attached to this command, so pass new ones on each call.
          scCommand.Parameters.AddRange(aspParams)

          Using daAdapter As New SqlDataAdapter(scCommand)
            'Create a new Dataset
            GetRecord = New clsDsNORLELIA_BudgetPeriod
            'Fill the whole dataset.
            daAdapter.Fill(GetRecord, "NORLELIA_BudgetPeriod")
          End Using
        End Using
        scConnection.Close()
      End Using

    Catch eEx As ThreadAbortException
      ' Ignore threading exception that may happen when the ADO.Net garbage collector disposes of objects for some reason. Seen this here and there.
      Throw

    Catch ex As Exception
      ' Failures reach the caller as ApplicationException with the original as InnerException.
      Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetRecord: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Returns a typed Dataset
  ''' </summary>
  ''' <remarks>Wild cards will be used on all strings variable. Sql style.
  ''' Example ""Bob%"" will return all "Bob", "Bobby", "Bob J".
  ''' Numeric and date will be passed as is."
  ''' </remarks>
  Friend Shared Function GetRecordLike(ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_BudgetPeriod

    ' String values use LIKE and other values use "=". An empty list returns every row.
    Try
      'Build query and params
      Dim lstWhere As New List(Of String)
      Dim strSql As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], " & _
                             "[LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

      'Build the string for the where paramas
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ElseIf TypeOf (spParam.Value) Is String Then
          ' "@BGID" with a String value filters [BGID] LIKE @BGID.
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      'Build the where from the string built above
      If lstWhere.Count > 0 Then strSql += " WHERE " & Join(lstWhere.ToArray, " AND ")

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSql, scConnection)
          scCommand.CommandTimeout = 15

          ' The caller's parameters are attached to this command, so pass new ones on each call.
          scCommand.Parameters.AddRange(aspParams)

          Using daAdapter As New SqlDataAdapter(scCommand)
            'Create a new Dataset
            GetRecordLike = New clsDsNORLELIA_BudgetPeriod
            'Fill the whole dataset.
            daAdapter.Fill(GetRecordLike, "NORLELIA_BudgetPeriod")
          End Using
        End Using
        scConnection.Close()

      End Using

    Catch eEx As ThreadAbortException
      ' Ignore threading exception that may happen when the ADO.Net garbage collector disposes of objects for some reason. Seen this here and there.
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetRecord: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Returns a DataRow()
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDbNORLELIA_BudgetPeriod.clsDrNORLELIA_BudgetPeriod

    ' Stays Nothing when no row is found, so callers must check for Nothing.
    GetDataRow = Nothing

    Try
      'Build query and params
      Dim strSql As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], " & _
                             "[LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

      ' The caller owns scConnection, and it is not opened, closed or disposed here.
      ' SqlDataAdapter.Fill opens a closed connection and closes it again afterwards, and it
      ' leaves an open one open.
      Using scCommand As New SqlCommand(strSql, scConnection)
        scCommand.CommandTimeout = 15

        ' Only the first row read is returned. Without ORDER BY, SQL Server decides which row
        ' comes first.
        Using daAdapter As New SqlDataAdapter(scCommand)
          'Create a new table
          Using dtGet As New clsDbNORLELIA_BudgetPeriod.clsDtNORLELIA_BudgetPeriod
            'Fill the whole dataset.
            daAdapter.Fill(dtGet)
            'Build the return Row
            If dtGet.Rows.Count > 0 Then GetDataRow = DirectCast(dtGet.Rows(0), clsDbNORLELIA_BudgetPeriod.clsDrNORLELIA_BudgetPeriod)
          End Using
        End Using
      End Using

    Catch eEx As ThreadAbortException
      ' Ignore threading exception that may happen when the ADO.Net garbage collector disposes of objects for some reason. Seen this here and there.
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataRow: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Returns a DataRow()
  ''' </summary>
  ''' <remarks>Wild cards will not  be used on any variables. A lot like SQL's equals.
  ''' Numeric, Date and String will be passed as is."
  ''' </remarks>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDbNORLELIA_BudgetPeriod.clsDrNORLELIA_BudgetPeriod

    ' Stays Nothing when no row matches.
    GetDataRow = Nothing

    Try
      'Build query and params
      Dim lstWhere As New List(Of String)
      Dim strSql As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], " & _
                             "[LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

      'Build the string for the where paramas
      For Each spParam In aspParams
        ' The text after "@" is used as the column name.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      'Build the where from the string built above
      If lstWhere.Count > 0 Then strSql += " WHERE " & Join(lstWhere.ToArray, " AND ")

      ' Uses the caller's connection as it is and leaves it in the state it was in.
      Using scCommand As New SqlCommand(strSql, scConnection)
        scCommand.CommandTimeout = 15

        ' These parameters stay attached to this command, so pass new ones on each call.
        scCommand.Parameters.AddRange(aspParams)

        ' Only the first matching row is returned, and without ORDER BY its choice is up to the
        ' server.
        Using daAdapter As New SqlDataAdapter(scCommand)
          'Create a new table
          Using dtGet As New clsDbNORLELIA_BudgetPeriod.clsDtNORLELIA_BudgetPeriod
            'Fill the whole dataset.
            daAdapter.Fill(dtGet)
            'Build the return Row
            If dtGet.Rows.Count > 0 Then GetDataRow = DirectCast(dtGet.Rows(0), clsDbNORLELIA_BudgetPeriod.clsDrNORLELIA_BudgetPeriod)
          End Using
        End Using
      End Using

    Catch eEx As ThreadAbortException
      ' Ignore threading exception that may happen when the ADO.Net garbage collector disposes of objects for some reason. Seen this here and there.
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataRow: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Returns a DataRow()
  ''' </summary>
  ''' <remarks>Wild cards will be used on all strings variable. Sql style.
  ''' Example ""Bob%"" will return all "Bob", "Bobby", "Bob J".
  ''' Numeric and date will be passed as is."
  ''' </remarks>
  Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDbNORLELIA_BudgetPeriod.clsDrNORLELIA_BudgetPeriod

    ' Stays Nothing when no row matches.
    GetDataRowLike = Nothing

    Try
      'Build query and params
      Dim lstWhere As New List(Of String)
      Dim strSql As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], " & _
                             "[LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

      'Build the string for the where paramas
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ElseIf TypeOf (spParam.Value) Is String Then
          ' Only String values get LIKE, so "Bob%" can match "Bobby".
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      'Build the where from the string built above
      If lstWhere.Count > 0 Then strSql += " WHERE " & Join(lstWhere.ToArray, " AND ")

      ' Uses the caller's connection as it is and leaves it in the state it was in.
      Using scCommand As New SqlCommand(strSql, scConnection)
        scCommand.CommandTimeout = 15

        scCommand.Parameters.AddRange(aspParams)

        ' Only the first matching row is returned, and without ORDER BY its choice is up to the
        ' server.
        Using daAdapter As New SqlDataAdapter(scCommand)
          'Create a new table
          Using dtGet As New clsDbNORLELIA_BudgetPeriod.clsDtNORLELIA_BudgetPeriod
            'Fill the whole dataset.
            daAdapter.Fill(dtGet)
            'Build the return Row
            If dtGet.Rows.Count > 0 Then GetDataRowLike = DirectCast(dtGet.Rows(0), clsDbNORLELIA_BudgetPeriod.clsDrNORLELIA_BudgetPeriod)
          End Using
        End Using
      End Using

    Catch eEx As ThreadAbortException
      ' Ignore threading exception that may happen when the ADO.Net garbage collector disposes of objects for some reason. Seen this here and there.
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataRow: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Returns a DataTable
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDbNORLELIA_BudgetPeriod.clsDtNORLELIA_BudgetPeriod

    Try
      'Build query and params
      Dim strSql As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], " & _
                             "[LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

      ' Uses the caller's connection as it is and leaves it in the state it was in. Every row is
      ' returned.
      Using scCommand As New SqlCommand(strSql, scConnection)
        scCommand.CommandTimeout = 15

        Using daAdapter As New SqlDataAdapter(scCommand)
          'Create a new table
          GetDataTable = New clsDbNORLELIA_BudgetPeriod.clsDtNORLELIA_BudgetPeriod
          'Fill the whole dataset.
          daAdapter.Fill(GetDataTable)
        End Using
      End Using

    Catch eEx As ThreadAbortException
      ' Ignore threading exception that may happen when the ADO.Net garbage collector disposes of objects for some reason. Seen this here and there.
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataTable: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Returns a DataTable
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDbNORLELIA_BudgetPeriod.clsDtNORLELIA_BudgetPeriod

    Try
      'Build query and params
      Dim strSql As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], " & _
                             "[LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"
      strSql += " ORDER BY " & strOrderBy

      ' Uses the caller's connection as it is and leaves it in the state it was in.
      Using scCommand As New SqlCommand(strSql, scConnection)
        scCommand.CommandTimeout = 15

        Using daAdapter As New SqlDataAdapter(scCommand)
          'Create a new table
          GetDataTableSort = New clsDbNORLELIA_BudgetPeriod.clsDtNORLELIA_BudgetPeriod
          'Fill the whole dataset.
          daAdapter.Fill(GetDataTableSort)
        End Using
      End Using

    Catch eEx As ThreadAbortException
      ' Ignore threading exception that may happen when the ADO.Net garbage collector disposes of objects for some reason. Seen this here and there.
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataTable: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Returns a DataTable
  ''' </summary>
  ''' <remarks>Wild cards will not  be used on any variables. A lot like SQL's equals.
  ''' Numeric, Date and String will be passed as is."
  ''' </remarks>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDbNORLELIA_BudgetPeriod.clsDtNORLELIA_BudgetPeriod

    ' Every value is compared with "=". An empty list returns the whole table.
    Try
      'Build query and params
      Dim lstWhere As New List(Of String)
      Dim strSql As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], " & _
                             "[LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"

      'Build the string for the where paramas
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        Else
          ' The text after "@" is used as the column name.
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      'Build the where from the string built above
      If lstWhere.Count > 0 Then strSql += " WHERE " & Join(lstWhere.ToArray, " AND ")

      ' Uses the caller's connection as it is and leaves it in the state it was in.
      Using scCommand As New SqlCommand(strSql, scConnection)
        scCommand.CommandTimeout = 15

        ' These parameters stay attached to this command, so pass new ones on each call.
        scCommand.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(scCommand)
          'Create a new table
          GetDataTable = New clsDbNORLELIA_BudgetPeriod.clsDtNORLELIA_BudgetPeriod
          'Fill the whole dataset.
          daAdapter.Fill(GetDataTable)
        End Using
      End Using

    Catch eEx As ThreadAbortException
      ' Ignore threading exception that may happen when the ADO.Net garbage collector disposes of objects for some reason. Seen this here and there.
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbNORLELIA_BudgetPeriod.GetDataTable: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
    End Try

  End Function

#End Region ' Get Methods

End Class
