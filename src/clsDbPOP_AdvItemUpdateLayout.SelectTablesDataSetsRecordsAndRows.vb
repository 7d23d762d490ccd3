' Reads rows of the POP_AdvItemUpdateLayout table through a caller-supplied SqlConnection and
' returns them as a typed table, a typed data set or a single typed row. Every routine selects the
' same five columns and can add a WHERE clause built from the names of the SqlParameter objects
' passed in. Some routines also append an ORDER BY text, and each fills its result through a
' SqlDataAdapter with a 15-second command timeout. The Like variants compare String-valued
' parameters with LIKE and all other values with =, while the rest use = throughout. Errors come
' back as ApplicationException wrapping the original, except thread aborts, which pass through
' unchanged.
Imports System
Imports System.Data.SqlClient
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbPOP_AdvItemUpdateLayout   ' table POP_AdvItemUpdateLayout

#Region "Routines - accessed publicly"

  ''' <summary>
  ''' Returns a typed DataTable filtered by the given parameters, using LIKE for strings, and sorted
  ''' by strOrderBy. strOrderBy is appended verbatim after ORDER BY, so it must be a valid SQL sort
  ''' list such as "[LastUpdated] DESC".
  ''' </summary>
  Friend Shared Function GetDataTableLikeSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtPOP_AdvItemUpdateLayout
    Try
      Dim lstClauses As New List(Of String)

      Dim strSQL As String = "SELECT" & _
        " [ID]," & _
        " [UserID]," & _
        " [LayoutField]," & _
        " [LastUpdated]," & _
        " [DBTimeStamp]" & _
        " FROM [POP_AdvItemUpdateLayout]"

      ' Each parameter name, minus its @, doubles as the column name. So "@UserID" holding a
      ' String gives "[UserID] LIKE @UserID", and holding a number gives "[UserID] = @UserID";
      ' parameter names must therefore match column names exactly.
      For Each spParam As SqlParameter In aspParams
        ' A name without a leading @ is rejected here, before any SQL is sent. Trim removes every
        ' @ at both ends, so "@@UserID" also maps to [UserID].
        If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' Only a String value selects LIKE; Nothing, DBNull and non-string values fall to "=".
        ' With LIKE, the caller supplies any % or _ wildcards in the value; without them LIKE
        ' matches the whole value.
        If (TypeOf spParam.Value Is String) Then
          lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      ' Clauses are joined with AND, so a row must satisfy every parameter. With no parameters no
      ' WHERE is added and all rows come back; for example @UserID=5 and @LayoutField="ab%" give "
      ' WHERE [UserID] = @UserID AND [LayoutField] LIKE @LayoutField".
      If (lstClauses.Count > 0) Then strSQL &= " WHERE " & Join(lstClauses.ToArray, " AND ")

      ' The sort text goes after the WHERE clause, as SQL requires.
      strSQL &= " ORDER BY " & strOrderBy

      Using cmSelect As New SqlCommand(strSQL, scConnection)
        ' Fifteen seconds overrides the SqlCommand default of 30; a longer query fails with a
        ' timeout that the catch below wraps.
        cmSelect.CommandTimeout = 15

        ' The caller's SqlParameter objects themselves are attached. An instance that already
        ' belongs to another command's parameter collection makes AddRange throw.
        cmSelect.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(cmSelect)

          Dim dt As New clsDtPOP_AdvItemUpdateLayout
          ' Fill opens the connection if it is closed and closes it again afterwards, leaving an
          ' already open connection open.
          daAdapter.Fill(dt)

          Return dt

        End Using  ' SqlDataAdapter
      End Using  ' SqlCommand

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      ' The wrapper keeps the original exception as InnerException and prefixes its message with
      ' the routine and table for the log.
      Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataTable: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & exp.Message, exp)
    End Try
  End Function

  ''' <summary>
  ''' Returns every row, unfiltered and in no guaranteed order, inside the typed data set.
  ''' </summary>
  Friend Shared Function GetDataSet(scConnection As SqlConnection) As clsDsPOP_AdvItemUpdateLayout
    Try
      Dim strSQL As String = "SELECT" & _
        " [ID]," & _
        " [UserID]," & _
        " [LayoutField]," & _
        " [LastUpdated]," & _
        " [DBTimeStamp]" & _
        " FROM [POP_AdvItemUpdateLayout]"

      Using cmSelect As New SqlCommand(strSQL, scConnection)
        cmSelect.CommandTimeout = 15

        Using daAdapter As New SqlDataAdapter(cmSelect)

          Dim ds As New clsDsPOP_AdvItemUpdateLayout
          ' Passing the table name puts the rows into the DataTable of that name in ds, which
          ' callers read back by the same name.
          daAdapter.Fill(ds, "POP_AdvItemUpdateLayout")

          Return ds

        End Using  ' SqlDataAdapter
      End Using  ' SqlCommand

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataSet: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & exp.Message, exp)
    End Try
  End Function

  ''' <summary>
  ''' Returns all rows ordered by strOrderBy, with no filter; the sort text is appended unchanged to
  ''' the query.
  ''' </summary>
  Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection) As clsDsPOP_AdvItemUpdateLayout
    Try
      Dim strSQL As String = "SELECT" & _
        " [ID]," & _
        " [UserID]," & _
        " [LayoutField]," & _
        " [LastUpdated]," & _
        " [DBTimeStamp]" & _
        " FROM [POP_AdvItemUpdateLayout]" & _
        " ORDER BY " & strOrderBy

      Using cmSelect As New SqlCommand(strSQL, scConnection)
        cmSelect.CommandTimeout = 15

        Using daAdapter As New SqlDataAdapter(cmSelect)

          Dim ds As New clsDsPOP_AdvItemUpdateLayout
          daAdapter.Fill(ds, "POP_AdvItemUpdateLayout")

          Return ds

        End Using  ' SqlDataAdapter
      End Using  ' SqlCommand

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataSet: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & exp.Message, exp)
    End Try
  End Function


  ''' <summary>
  ''' Filters by equality only: String values are also compared with "=", so any % or _ in them is
  ''' matched literally. All conditions must hold, and with no parameters every row is returned.
  ''' </summary>
  Friend Shared Function GetDataSet(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsPOP_AdvItemUpdateLayout
    Try
      Dim lstClauses As New List(Of String)

      Dim strSQL As String = "SELECT" & _
        " [ID]," & _
        " [UserID]," & _
        " [LayoutField]," & _
        " [LastUpdated]," & _
        " [DBTimeStamp]" & _
        " FROM [POP_AdvItemUpdateLayout]"

      For Each spParam As SqlParameter In aspParams
        If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' The column name comes from the parameter name with its @ removed, as in the routines
        ' that use LIKE.
        lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      If (lstClauses.Count > 0) Then strSQL &= " WHERE " & Join(lstClauses.ToArray, " AND ")

      Using cmSelect As New SqlCommand(strSQL, scConnection)
        cmSelect.CommandTimeout = 15

        ' The parameters must be attached to the command because the WHERE text only names them;
        ' SQL Server would reject an undeclared @name.
        cmSelect.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(cmSelect)

          Dim ds As New clsDsPOP_AdvItemUpdateLayout
          daAdapter.Fill(ds, "POP_AdvItemUpdateLayout")

          Return ds

        End Using  ' SqlDataAdapter
      End Using  ' SqlCommand

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataSet: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & exp.Message, exp)
    End Try
  End Function

  ''' <summary>
  ''' Equality filter plus ORDER BY: the WHERE clause is built first and the sort text appended
  ''' after it.
  ''' </summary>
  Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsPOP_AdvItemUpdateLayout
    Try
      Dim lstClauses As New List(Of String)

      Dim strSQL As String = "SELECT" & _
        " [ID]," & _
        " [UserID]," & _
        " [LayoutField]," & _
        " [LastUpdated]," & _
        " [DBTimeStamp]" & _
        " FROM [POP_AdvItemUpdateLayout]"

      For Each spParam As SqlParameter In aspParams
        If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      If (lstClauses.Count > 0) Then strSQL &= " WHERE " & Join(lstClauses.ToArray, " AND ")

      ' strOrderBy must not be empty, or the statement ends in "ORDER BY " and the fill fails with
      ' a wrapped error.
      strSQL &= " ORDER BY " & strOrderBy

      Using cmSelect As New SqlCommand(strSQL, scConnection)
        cmSelect.CommandTimeout = 15

        cmSelect.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(cmSelect)

          Dim ds As New clsDsPOP_AdvItemUpdateLayout
          daAdapter.Fill(ds, "POP_AdvItemUpdateLayout")

          Return ds

        End Using  ' SqlDataAdapter
      End Using  ' SqlCommand

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataSet: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & exp.Message, exp)
    End Try
  End Function

  ''' <summary>
  ''' Like GetDataSet with parameters, but String values use LIKE, so "abc%" matches any value
  ''' starting with abc. No sort is applied.
  ''' </summary>
  Friend Shared Function GetDataSetLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsPOP_AdvItemUpdateLayout
    Try
      Dim lstClauses As New List(Of String)

      Dim strSQL As String = "SELECT" & _
        " [ID]," & _
        " [UserID]," & _
        " [LayoutField]," & _
        " [LastUpdated]," & _
        " [DBTimeStamp]" & _
        " FROM [POP_AdvItemUpdateLayout]"

      For Each spParam As SqlParameter In aspParams
        If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' The test is on the runtime type of Value, not on SqlDbType, so a String value set on a
        ' parameter of another type still gets LIKE.
        If (TypeOf spParam.Value Is String) Then
          lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If (lstClauses.Count > 0) Then strSQL &= " WHERE " & Join(lstClauses.ToArray, " AND ")

      Using cmSelect As New SqlCommand(strSQL, scConnection)
        cmSelect.CommandTimeout = 15

        cmSelect.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(cmSelect)

          Dim ds As New clsDsPOP_AdvItemUpdateLayout
          daAdapter.Fill(ds, "POP_AdvItemUpdateLayout")

          Return ds

        End Using  ' SqlDataAdapter
      End Using  ' SqlCommand

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataSet: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & exp.Message, exp)
    End Try
  End Function

  ''' <summary>
  ''' Combines the LIKE/= filter of GetDataSetLike with the ORDER BY of GetDataSetSort, in that
  ''' order within the statement.
  ''' </summary>
  Friend Shared Function GetDataSetLikeSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsPOP_AdvItemUpdateLayout
    Try
      Dim lstClauses As New List(Of String)

      Dim strSQL As String = "SELECT" & _
        " [ID]," & _
        " [UserID]," & _
        " [LayoutField]," & _
        " [LastUpdated]," & _
        " [DBTimeStamp]" & _
        " FROM [POP_AdvItemUpdateLayout]"

      For Each spParam As SqlParameter In aspParams
        If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        If (TypeOf spParam.Value Is String) Then
          lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If (lstClauses.Count > 0) Then strSQL &= " WHERE " & Join(lstClauses.ToArray, " AND ")

      strSQL &= " ORDER BY " & strOrderBy

      Using cmSelect As New SqlCommand(strSQL, scConnection)
        cmSelect.CommandTimeout = 15

        cmSelect.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(cmSelect)

          Dim ds As New clsDsPOP_AdvItemUpdateLayout
          daAdapter.Fill(ds, "POP_AdvItemUpdateLayout")

          Return ds

        End Using  ' SqlDataAdapter
      End Using  ' SqlCommand

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataSet: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & exp.Message, exp)
    End Try
  End Function

  ''' <summary>
  ''' Runs the same unfiltered query as GetDataSet and returns a data set, so any number of rows,
  ''' including none, may come back.
  ''' </summary>
  Friend Shared Function GetRecord(scConnection As SqlConnection) As clsDsPOP_AdvItemUpdateLayout
    Try
      Dim strSQL As String = "SELECT" & _
        " [ID]," & _
        " [UserID]," & _
        " [LayoutField]," & _
        " [LastUpdated]," & _
        " [DBTimeStamp]" & _
        " FROM [POP_AdvItemUpdateLayout]"

      Using cmSelect As New SqlCommand(strSQL, scConnection)
        cmSelect.CommandTimeout = 15

        Using daAdapter As New SqlDataAdapter(cmSelect)

          Dim ds As New clsDsPOP_AdvItemUpdateLayout
          daAdapter.Fill(ds, "POP_AdvItemUpdateLayout")

          Return ds

        End Using  ' SqlDataAdapter
      End Using  ' SqlCommand

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetRecord: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & exp.Message, exp)
    End Try
  End Function


  ''' <summary>
  ''' Returns the rows whose columns equal every given parameter; the caller picks the first row
  ''' from the returned data set if only one is wanted.
  ''' </summary>
  Friend Shared Function GetRecord(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsPOP_AdvItemUpdateLayout
    Try
      Dim lstClauses As New List(Of String)

      Dim strSQL As String = "SELECT" & _
        " [ID]," & _
        " [UserID]," & _
        " [LayoutField]," & _
        " [LastUpdated]," & _
        " [DBTimeStamp]" & _
        " FROM [POP_AdvItemUpdateLayout]"

      For Each spParam As SqlParameter In aspParams
        If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' No LIKE here: a String value must equal the column value exactly, apart from the
        ' column's collation rules.
        lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      If (lstClauses.Count > 0) Then strSQL &= " WHERE " & Join(lstClauses.ToArray, " AND ")

      Using cmSelect As New SqlCommand(strSQL, scConnection)
        cmSelect.CommandTimeout = 15

        cmSelect.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(cmSelect)

          Dim ds As New clsDsPOP_AdvItemUpdateLayout
          daAdapter.Fill(ds, "POP_AdvItemUpdateLayout")

          Return ds

        End Using  ' SqlDataAdapter
      End Using  ' SqlCommand

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetRecord: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & exp.Message, exp)
    End Try
  End Function

  ''' <summary>
  ''' Same as GetRecord with parameters, except that String values use LIKE and may match several
  ''' rows.
  ''' </summary>
  Friend Shared Function GetRecordLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsPOP_AdvItemUpdateLayout
    Try
      Dim lstClauses As New List(Of String)

      Dim strSQL As String = "SELECT" & _
        " [ID]," & _
        " [UserID]," & _
        " [LayoutField]," & _
        " [LastUpdated]," & _
        " [DBTimeStamp]" & _
        " FROM [POP_AdvItemUpdateLayout]"

      For Each spParam As SqlParameter In aspParams
        If (Not spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        If (TypeOf spParam.Value Is String) Then
          lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If (lstClauses.Count > 0) Then strSQL &= " WHERE " & Join(lstClauses.ToArray, " AND ")

      Using cmSelect As New SqlCommand(strSQL, scConnection)
        cmSelect.CommandTimeout = 15

        cmSelect.Parameters.AddRange(aspParams)

        Using daAdapter As New SqlDataAdapter(cmSelect)

          Dim ds As New clsDsPOP_AdvItemUpdateLayout
          daAdapter.Fill(ds, "POP_AdvItemUpdateLayout")

          Return ds

        End Using  ' SqlDataAdapter
      End Using  ' SqlCommand

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetRecord: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & exp.Message, exp)
    End Try
  End Function

  ''' <summary>
  ''' Runs the unfiltered query inside stTransaction and returns the first row read, or Nothing if
  ''' the table is empty. With no ORDER BY, which row comes first is up to the server.
  ''' </summary>
  Friend Shared Function GetDataRow(scConnection As SqlConnection, stTransaction As SqlTransaction) As clsDrPOP_AdvItemUpdateLayout
    ' Starts as Nothing so an empty result falls through to the final Return unchanged.
    Dim drData As clsDrPOP_AdvItemUpdateLayout = Nothing
    Try
      Dim strSQL As String = "SELECT" & _
        " [ID]," & _
        " [UserID]," & _
        " [LayoutField]," & _
        " [LastUpdated]," & _
        " [DBTimeStamp]" & _
        " FROM [POP_AdvItemUpdateLayout]"

      ' The command is enlisted in stTransaction. SqlCommand throws if the connection has a
      ' pending local transaction that the command is not given; Nothing is accepted when there is
      ' none.
      Using cmSelect As New SqlCommand(strSQL, scConnection, stTransaction)
        cmSelect.CommandTimeout = 15

        Using daAdapter As New SqlDataAdapter(cmSelect)

          ' The typed table is created per call and released when this block ends; only the row
          ' reference leaves it.
          Using dt As New clsDtPOP_AdvItemUpdateLayout
            daAdapter.Fill(dt)

            ' The cast relies on the typed table building its rows as
            ' clsDrPOP_AdvItemUpdateLayout; only row zero is kept and any further rows are
            ' discarded.
            If (dt.Rows.Count > 0) Then drData = CType(dt.Rows(0), clsDrPOP_AdvItemUpdateLayout)
          End Using
        End Using  ' SqlDataAdapter
      End Using  ' SqlCommand

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataRow: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & exp.Message, exp)
    End Try

    ' The return sits outside the Try, so the only way out with Nothing is an empty result; every
    ' failure throws instead.
    Return drData
  End Function

#End Region


End Class
