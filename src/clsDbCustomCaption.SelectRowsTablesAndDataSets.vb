' Reads rows of the CustomCaption table into a typed row, a typed table or a typed dataset. Each
' query method builds one SELECT of the same five columns, opens its own connection from the
' shared connection-string setting and fills the result through a SqlDataAdapter. Filter overloads
' turn each SqlParameter's name into a bracketed column test joined with AND, and sort overloads
' append an ORDER BY list that must first pass ValidateOrderBy. No state is kept between calls.
' Failures other than ThreadAbortException reach callers as an ApplicationException that carries a
' text prefix and wraps the original error.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbCustomCaption

  ''' <summary>
  ''' Returns a single data row from the CustomCaption table in the default resultset.
  ''' </summary>
  ''' <param name="intID">ID</param>
  Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrCustomCaption

    ' The result stays Nothing when no row matches; errors always throw, so Nothing only ever
    ' means an empty result.
    GetDataRow = Nothing ' Initialise.

    Try

      ' The ID is bound as a parameter rather than concatenated, so the statement text is
      ' identical for every ID.
      Dim strSQLSelect As String = "SELECT" & _
        " [ID], [HQID], [Style], [Caption], [DBTimeStamp]" & _
        " FROM [CustomCaption]" & _
        " WHERE [ID] = @ID"

      Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

        cn.Open()

        Using cmd As New SqlClient.SqlCommand(strSQLSelect, cn)

          ' The 15 seconds apply to the command's execution; a timeout surfaces as a SqlException
          ' and is rewrapped by the general Catch below.
          cmd.CommandTimeout = 15

          cmd.Parameters.AddWithValue("@ID", intID)

          Using da As New SqlClient.SqlDataAdapter(cmd)

            ' Filling the typed table is what lets the first row be cast to clsDrCustomCaption; if
            ' several rows share the ID, only the first is returned.
            Using dt As New clsDtCustomCaption
              da.Fill(dt)
              If dt.Rows.Count > 0 Then
                GetDataRow = DirectCast(dt.Rows(0), clsDrCustomCaption)
              End If
            End Using

          End Using

        End Using

        ' Close runs only on the success path; when Fill throws, leaving the Using block disposes
        ' the connection anyway.
        cn.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      ' Rethrown unchanged so a thread abort is not wrapped and reported as a data error by the
      ' general handler below.
      Throw
    Catch ex As System.Exception
      ' The original exception becomes the InnerException, so the SQL error details stay available
      ' to callers.
      Throw New ApplicationException("clsDbCustomCaption.GetDataRow: Error retrieving data from table ""CustomCaption"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Returns a datatable from the CustomCaption table in the default resultset.
  ''' </summary>
  Friend Shared Function [GetDataTable]() As clsDtCustomCaption

    ' Without a WHERE clause this returns every row, or an empty table when CustomCaption has
    ' none.
    Try

      Dim strSQLSelect As String = "SELECT" & _
        " [ID], [HQID], [Style], [Caption], [DBTimeStamp]" & _
        " FROM [CustomCaption]"

      Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

        cn.Open()

        Using cmd As New SqlClient.SqlCommand(strSQLSelect, cn)

          cmd.CommandTimeout = 15

          Using da As New SqlClient.SqlDataAdapter(cmd)

            ' The table is created only after the connection has opened, so a failed open leaves
            ' no half-built result.
            [GetDataTable] = New clsDtCustomCaption
            da.Fill([GetDataTable])

          End Using

        End Using

        cn.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As System.Exception
      Throw New ApplicationException("clsDbCustomCaption.GetDataTable: Error retrieving data from table ""CustomCaption"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Returns a datatable from the CustomCaption table in the default resultset.
  ''' </summary>
  Friend Shared Function [GetDataTableSort](ByVal strOrderBy As String) As clsDtCustomCaption

    Try

      ' ValidateOrderBy runs while the string is built, before any connection opens, so a rejected
      ' list throws without touching the database; its ApplicationException is then wrapped again
      ' by the Catch below. For example "Caption DESC, [HQID]" gives "... FROM [CustomCaption]
      ' ORDER BY Caption DESC, [HQID]".
      Dim strSQLSelect As String = "SELECT" & _
        " [ID], [HQID], [Style], [Caption], [DBTimeStamp]" & _
        " FROM [CustomCaption]" & _
        " ORDER BY " & ValidateOrderBy(strOrderBy)

      Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

        cn.Open()

        Using cmd As New SqlClient.SqlCommand(strSQLSelect, cn)

          cmd.CommandTimeout = 15

          Using da As New SqlClient.SqlDataAdapter(cmd)

            [GetDataTableSort] = New clsDtCustomCaption
            da.Fill([GetDataTableSort])

          End Using

        End Using

        cn.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As System.Exception
      Throw New ApplicationException("clsDbCustomCaption.GetDataTable: Error retrieving data from table ""CustomCaption"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Returns a datatable from the CustomCaption table in the default resultset.
  ''' </summary>
  Friend Shared Function [GetDataTable](ByVal ParamArray aspParams() As SqlParameter) As clsDtCustomCaption

    Try

      ' Collects one column test per parameter; they are joined later so the WHERE keyword appears
      ' only when there is at least one.
      Dim lstrWhere As New List(Of String)
      Dim strSQLSelect As String = "SELECT" & _
        " [ID], [HQID], [Style], [Caption], [DBTimeStamp]" & _
        " FROM [CustomCaption]"

      ' Loop through the parameter array.
      For Each sp As SqlParameter In aspParams

        ' The parameter name doubles as the column name, so the '@' is required; the
        ' ApplicationException thrown here is caught by the general Catch and wrapped once more.
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If

        ' Trim strips '@' from both ends, so "@HQID" yields "[HQID] = @HQID"; a name that is not a
        ' CustomCaption column makes execution fail with an invalid column error.
        lstrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

      Next

      ' Append WHERE clause.
      If lstrWhere.Count > 0 Then
        ' With @HQID and @Style this gives " WHERE [HQID] = @HQID AND [Style] = @Style"; an empty
        ' array leaves no WHERE, and all rows are returned.
        strSQLSelect &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
      End If

      Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

        cn.Open()

        Using cmd As New SqlClient.SqlCommand(strSQLSelect, cn)

          cmd.CommandTimeout = 15

          ' The same SqlParameter objects supply the values for the placeholders built above. A
          ' SqlParameter can belong to only one parameter collection at a time.
          cmd.Parameters.AddRange(aspParams)

          Using da As New SqlClient.SqlDataAdapter(cmd)

            [GetDataTable] = New clsDtCustomCaption
            da.Fill([GetDataTable])

          End Using

        End Using

        cn.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As System.Exception
      Throw New ApplicationException("clsDbCustomCaption.GetDataTable: Error retrieving data from table ""CustomCaption"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Returns a datatable from the CustomCaption table in the default resultset.
  ''' </summary>
  Friend Shared Function [GetDataTableSort](ByVal strOrderBy As String, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDtCustomCaption

    Try

      Dim lstrWhere As New List(Of String)
      Dim strSQLSelect As String = "SELECT" & _
        " [ID], [HQID], [Style], [Caption], [DBTimeStamp]" & _
        " FROM [CustomCaption]"

      ' Loop through the parameter array.
      For Each sp As SqlParameter In aspParams

        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If

        lstrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

      Next

      ' Append WHERE clause.
      If lstrWhere.Count > 0 Then
        ' ORDER BY is appended after the WHERE clause, as SQL requires, and it is added even when
        ' no filter parameters are given.
        strSQLSelect &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
      End If

      ' Append ORDER BY clause.
      strSQLSelect &= " ORDER BY " & ValidateOrderBy(strOrderBy)

      Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

        cn.Open()

        Using cmd As New SqlClient.SqlCommand(strSQLSelect, cn)

          cmd.CommandTimeout = 15

          cmd.Parameters.AddRange(aspParams)

          Using da As New SqlClient.SqlDataAdapter(cmd)

            [GetDataTableSort] = New clsDtCustomCaption
            da.Fill([GetDataTableSort])

          End Using

        End Using

        cn.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As System.Exception
      Throw New ApplicationException("clsDbCustomCaption.GetDataTable: Error retrieving data from table ""CustomCaption"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Works like the filtered GetDataTable, except that string-valued parameters are compared with
  ''' LIKE, so callers put any wildcards into the value itself.
  ''' </summary>
  Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtCustomCaption

    Try

      Dim lstrWhere As New List(Of String)
      Dim strSQLSelect As String = "SELECT" & _
        " [ID], [HQID], [Style], [Caption], [DBTimeStamp]" & _
        " FROM [CustomCaption]"

      ' Loop through the parameter array.
      For Each sp As SqlParameter In aspParams

        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If

        ' The test looks at the runtime type of the value, not at SqlDbType: @Caption = "Tot%"
        ' gives "[Caption] LIKE @Caption", while @HQID = 3 gives "[HQID] = @HQID".
        If TypeOf sp.Value Is String Then
          lstrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          lstrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If

      Next

      ' Append WHERE clause.
      If lstrWhere.Count > 0 Then
        strSQLSelect &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
      End If

      Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

        cn.Open()

        Using cmd As New SqlClient.SqlCommand(strSQLSelect, cn)

          cmd.CommandTimeout = 15

          cmd.Parameters.AddRange(aspParams)

          Using da As New SqlClient.SqlDataAdapter(cmd)

            GetDataTableLike = New clsDtCustomCaption
            da.Fill(GetDataTableLike)

          End Using

        End Using

        cn.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As System.Exception
      Throw New ApplicationException("clsDbCustomCaption.GetDataTable: Error retrieving data from table ""CustomCaption"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Combines the LIKE filtering of GetDataTableLike with a validated ORDER BY that follows the
  ''' WHERE clause.
  ''' </summary>
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDtCustomCaption

    Try

      Dim lstrWhere As New List(Of String)
      Dim strSQLSelect As String = "SELECT" & _
        " [ID], [HQID], [Style], [Caption], [DBTimeStamp]" & _
        " FROM [CustomCaption]"

      ' Loop through the parameter array.
      For Each sp As SqlParameter In aspParams

        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If

        ' As in GetDataTableLike, only values whose type is String get LIKE; every other type,
        ' DBNull included, gets "=".
        If TypeOf sp.Value Is String Then
          lstrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          lstrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If

      Next

      ' Append WHERE clause.
      If lstrWhere.Count > 0 Then
        strSQLSelect &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
      End If

      ' Append ORDER BY clause.
      strSQLSelect &= " ORDER BY " & ValidateOrderBy(strOrderBy)

      Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

        cn.Open()

        Using cmd As New SqlClient.SqlCommand(strSQLSelect, cn)

          cmd.CommandTimeout = 15

          cmd.Parameters.AddRange(aspParams)

          Using da As New SqlClient.SqlDataAdapter(cmd)

            GetDataTableLikeSort = New clsDtCustomCaption
            da.Fill(GetDataTableLikeSort)

          End Using

        End Using

        cn.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As System.Exception
      Throw New ApplicationException("clsDbCustomCaption.GetDataTable: Error retrieving data from table ""CustomCaption"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Returns a strongly-typed datatable from the CustomCaption table in the default resultset.
  ''' </summary>
  ''' <param name="intID">ID</param>
  Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtCustomCaption

    ' Returns a table instead of a single row for one ID; the table is empty when no row has that
    ' ID.
    Try

      Dim strSQLSelect As String = "SELECT" & _
        " [ID], [HQID], [Style], [Caption], [DBTimeStamp]" & _
        " FROM [CustomCaption]" & _
        " WHERE [ID] = @ID"

      Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

        cn.Open()

        Using cmd As New SqlClient.SqlCommand(strSQLSelect, cn)

          cmd.CommandTimeout = 15

          cmd.Parameters.AddWithValue("@ID", intID)

          Using da As New SqlClient.SqlDataAdapter(cmd)

            [GetDataTable] = New clsDtCustomCaption
            da.Fill([GetDataTable])

          End Using

        End Using

        cn.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As System.Exception
      Throw New ApplicationException("clsDbCustomCaption.GetDataTable: Error retrieving data from table ""CustomCaption"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' The sort only affects the output when more than one row carries the given ID.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtCustomCaption

    Try

      ' The ORDER BY list is checked here, before the connection opens, so an invalid list fails
      ' without a database round trip.
      Dim strSQLSelect As String = "SELECT" & _
        " [ID], [HQID], [Style], [Caption], [DBTimeStamp]" & _
        " FROM [CustomCaption]" & _
        " WHERE [ID] = @ID" & _
        " ORDER BY " & ValidateOrderBy(strOrderBy)

      Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

        cn.Open()

        Using cmd As New SqlClient.SqlCommand(strSQLSelect, cn)

          cmd.CommandTimeout = 15

          cmd.Parameters.AddWithValue("@ID", intID)

          Using da As New SqlClient.SqlDataAdapter(cmd)

            [GetDataTableSort] = New clsDtCustomCaption
            da.Fill([GetDataTableSort])

          End Using

        End Using

        cn.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As System.Exception
      Throw New ApplicationException("clsDbCustomCaption.GetDataTable: Error retrieving data from table ""CustomCaption"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Returns a strongly-typed dataset from the CustomCaption table in the default resultset.
  ''' </summary>
  Friend Shared Function [GetDataSet]() As clsDsCustomCaption

    Try

      Dim strSQLSelect As String = "SELECT" & _
        " [ID], [HQID], [Style], [Caption], [DBTimeStamp]" & _
        " FROM [CustomCaption]"

      Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

        cn.Open()

        Using cmd As New SqlClient.SqlCommand(strSQLSelect, cn)

          cmd.CommandTimeout = 15

          Using da As New SqlClient.SqlDataAdapter(cmd)

            [GetDataSet] = New clsDsCustomCaption
            ' Fill with a source table name places the rows in the dataset's table named
            ' CustomCaption, creating that table if the dataset has none by that name.
            da.Fill([GetDataSet], "CustomCaption")

          End Using

        End Using

        cn.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As System.Exception
      Throw New ApplicationException("clsDbCustomCaption.GetDataSet: Error retrieving data from table ""CustomCaption"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Dataset counterpart of the sorted table query, with the same ORDER BY validation before
  ''' connecting.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsCustomCaption

    Try

      Dim strSQLSelect As String = "SELECT" & _
        " [ID], [HQID], [Style], [Caption], [DBTimeStamp]" & _
        " FROM [CustomCaption]" & _
        " ORDER BY " & ValidateOrderBy(strOrderBy)

      Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

        cn.Open()

        Using cmd As New SqlClient.SqlCommand(strSQLSelect, cn)

          cmd.CommandTimeout = 15

          Using da As New SqlClient.SqlDataAdapter(cmd)

            [GetDataSetSort] = New clsDsCustomCaption
            da.Fill([GetDataSetSort], "CustomCaption")

          End Using

        End Using

        cn.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As System.Exception
      Throw New ApplicationException("clsDbCustomCaption.GetDataSet: Error retrieving data from table ""CustomCaption"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Dataset counterpart of the filtered table query; the same '@' rule and AND-joined equality
  ''' terms apply.
  ''' </summary>
  Friend Shared Function [GetDataSet](ByVal ParamArray aspParams() As SqlParameter) As clsDsCustomCaption

    Try

      Dim lstrWhere As New List(Of String)
      Dim strSQLSelect As String = "SELECT" & _
        " [ID], [HQID], [Style], [Caption], [DBTimeStamp]" & _
        " FROM [CustomCaption]"

      ' Loop through the parameter array.
      For Each sp As SqlParameter In aspParams

        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If

        ' Each parameter becomes an equality term, so string values here match exactly, with no
        ' LIKE wildcards.
        lstrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

      Next

      ' Append WHERE clause.
      If lstrWhere.Count > 0 Then
        strSQLSelect &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
      End If

      Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

        cn.Open()

        Using cmd As New SqlClient.SqlCommand(strSQLSelect, cn)

          cmd.CommandTimeout = 15

          cmd.Parameters.AddRange(aspParams)

          Using da As New SqlClient.SqlDataAdapter(cmd)

            [GetDataSet] = New clsDsCustomCaption
            da.Fill([GetDataSet], "CustomCaption")

          End Using

        End Using

        cn.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As System.Exception
      Throw New ApplicationException("clsDbCustomCaption.GetDataSet: Error retrieving data from table ""CustomCaption"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Allows only column names, brackets, dots, commas and sort keywords in an ORDER BY list.
  ''' </summary>
  Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String

    ' Accepts a comma-separated list in which each item is a bracketed name of word characters and
    ' spaces or a bare word, optionally dot-qualified as in dbo.[Caption], followed by an optional
    ' ASC or DESC in any case. "[Caption] desc, ID" passes; "ID)" and "ID;x" fail because those
    ' characters fall outside the pattern. Nothing, an empty string and a blank string also pass.
    If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
      Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
    End If

    ' The text is returned unchanged. Nothing or a blank string leaves " ORDER BY " with no
    ' column, which SQL Server rejects when the command runs, and the caller then reports that
    ' failure as an ApplicationException.
    Return strOrderBy

  End Function

End Class
