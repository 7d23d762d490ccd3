' Reads and deletes rows of the TenderTotals table, and filters rows that are already loaded into
' a typed table. Each database read builds the same fourteen-column SELECT. It turns each
' SqlParameter named "@Column" into a WHERE condition on that column, joins the conditions with
' AND, and may append ORDER BY. It then fills a new clsDsTenderTotals under the table name
' "TenderTotals", using the caller's connection and transaction. The Like variants compare
' string-valued parameters with LIKE instead of =, the delete methods remove every row, and the
' two lookup methods never touch the database, building a DataTable.Select filter over rows in
' memory instead. Every method rethrows ThreadAbortException unchanged and wraps any other error
' in an ApplicationException that keeps the original as its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTenderTotals

#Region "Data Access Methods"

#Region "GetDataSet Methods"
  ''' <summary>
  ''' Exact-match query. Each parameter both names the column and carries the value, and several
  ''' parameters narrow the result with AND. With no parameters the WHERE clause is left out and
  ''' every row is returned. If stTransaction is given, it must belong to scConnection.
  ''' </summary>
  Friend Shared Overloads Function GetDataSet(
   ByVal scConnection As SqlConnection,
   ByVal stTransaction As SqlTransaction,
   ByVal ParamArray aspParams() As SqlParameter) _
   As clsDsTenderTotals

    Try

      ' Collects one condition per parameter, in the order the parameters were passed.
      Dim aslstWhere As List(Of String)
      aslstWhere = New List(Of String)

      Dim strSql As String
      ' This column list is repeated verbatim in every read method, so adding or renaming a column
      ' has to be done in each copy.
      strSql = _
       "SELECT " & _
       "[StoreID], " & _
       "[BatchNumber], " & _
       "[TenderID], " & _
       "[Open], " & _
       "[Shift], " & _
       "[Close], " & _
       "[Count], " & _
       "[DBTimeStamp], " & _
       "[OpenForeign], " & _
       "[CloseForeign], " & _
       "[ShiftForeign], " & _
       "[ShiftRoundingError], " & _
       "[ID] " & _
       "FROM [TenderTotals]"

      ' Add WHERE clause from params'
      Dim spParam As SqlParameter
      For Each spParam In aspParams

        ' The name serves as both the column name and the SQL placeholder, so without the '@' the
        ' generated text would not refer to a parameter. The throw happens inside the Try, so the
        ' caller receives it wrapped again by the general catch below.
        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException( _
           "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        ' Trimming '@' gives the bracketed column name, so "@StoreID" becomes "[StoreID] =
        ' @StoreID". Values never enter the SQL text; they travel only as parameters.
        aslstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {CType("@", Char)}) & "] = " & spParam.ParameterName)

      Next

      ' Skipping the clause when there are no parameters avoids a dangling " WHERE " that would be
      ' a syntax error.
      If aslstWhere.Count > 0 Then
        ' For example, "@StoreID" and "@BatchNumber" produce " WHERE [StoreID] = @StoreID AND
        ' [BatchNumber] = @BatchNumber".
        strSql &= " WHERE " & Join(aslstWhere.ToArray, " AND ")
      End If

      ' Passing the transaction lets the read run inside the caller's unit of work. SqlCommand
      ' requires this whenever the connection has a pending local transaction.
      Using scmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
        ' A query running longer than 15 seconds fails with a SqlException, which the catch below
        ' wraps.
        scmdCommand.CommandTimeout = 15
        ' The caller's own SqlParameter objects are attached here, after the SQL text is built.
        ' ADO.NET rejects a SqlParameter that already sits in another command's collection.
        scmdCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scmdCommand)

          ' Open data'
          GetDataSet = New clsDsTenderTotals
          ' The rows go into the dataset's table named "TenderTotals". Fill opens a closed
          ' connection itself and closes it again afterwards, but leaves an already open one open.
          sdaAdapter.Fill(GetDataSet, "TenderTotals")

        End Using
      End Using

    Catch objThreadAbortException As System.Threading.ThreadAbortException

      ' Rethrown unchanged so that a thread abort is not disguised as a data error by the wrapper
      ' below.
      Throw

    Catch objException As Exception
      ' Some other exception'
      Throw New ApplicationException( _
       "clsDbTenderTotals.GetDataSet: " & _
       "Error retrieving data from table ""TenderTotals"": " & _
       objException.Message, _
       objException)

    End Try

  End Function

  ''' <summary>
  ''' Same exact-match query as GetDataSet, with strOrderBy appended verbatim after ORDER BY, for
  ''' example "[BatchNumber] DESC". It must be a non-empty SQL ordering expression, or the statement
  ''' fails and the error is wrapped.
  ''' </summary>
  Friend Shared Overloads Function GetDataSetSort(
   ByVal strOrderBy As String,
   ByVal scConnection As SqlConnection,
   ByVal stTransaction As SqlTransaction,
   ByVal ParamArray aspParams() As SqlParameter) _
   As clsDsTenderTotals

    Try

      Dim aslstWhere As List(Of String)
      aslstWhere = New List(Of String)

      Dim strSql As String
      strSql = _
       "SELECT " & _
       "[StoreID], " & _
       "[BatchNumber], " & _
       "[TenderID], " & _
       "[Open], " & _
       "[Shift], " & _
       "[Close], " & _
       "[Count], " & _
       "[DBTimeStamp], " & _
       "[OpenForeign], " & _
       "[CloseForeign], " & _
       "[ShiftForeign], " & _
       "[ShiftRoundingError], " & _
       "[ID] " & _
       "FROM [TenderTotals]"

      ' Add WHERE clause from params'
      Dim spParam As SqlParameter
      For Each spParam In aspParams

        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException( _
           "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        aslstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {CType("@", Char)}) & "] = " & spParam.ParameterName)

      Next

      If aslstWhere.Count > 0 Then
        strSql &= " WHERE " & Join(aslstWhere.ToArray, " AND ")
      End If

      ' Appended after the WHERE clause, which is the order SQL requires.
      strSql &= " ORDER BY " & strOrderBy

      Using scmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
        scmdCommand.CommandTimeout = 15
        scmdCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scmdCommand)

          ' Open data'
          GetDataSetSort = New clsDsTenderTotals
          sdaAdapter.Fill(GetDataSetSort, "TenderTotals")

        End Using
      End Using

    Catch objThreadAbortException As System.Threading.ThreadAbortException

      Throw

    Catch objException As Exception
      ' Some other exception'
      Throw New ApplicationException( _
       "clsDbTenderTotals.GetDataSet: " & _
       "Error retrieving data from table ""TenderTotals"": " & _
       objException.Message, _
       objException)

    End Try

  End Function

  ''' <summary>
  ''' Like GetDataSet, except that string values are compared with LIKE. The caller therefore
  ''' supplies any wildcards inside the value, and non-string values still use =.
  ''' </summary>
  Friend Shared Function GetDataSetLike(
   ByVal scConnection As SqlConnection,
   ByVal stTransaction As SqlTransaction,
   ByVal ParamArray aspParams() As SqlParameter) _
   As clsDsTenderTotals

    Try

      Dim aslstWhere As List(Of String)
      aslstWhere = New List(Of String)

      Dim strSql As String
      strSql = _
       "SELECT " & _
       "[StoreID], " & _
       "[BatchNumber], " & _
       "[TenderID], " & _
       "[Open], " & _
       "[Shift], " & _
       "[Close], " & _
       "[Count], " & _
       "[DBTimeStamp], " & _
       "[OpenForeign], " & _
       "[CloseForeign], " & _
       "[ShiftForeign], " & _
       "[ShiftRoundingError], " & _
       "[ID] " & _
       "FROM [TenderTotals]"

      ' Add WHERE clause from params'
      Dim spParam As SqlParameter
      For Each spParam In aspParams

        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException( _
           "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        ' The test looks at the runtime type of Value, not the parameter's SqlDbType. For example,
        ' @StoreID = 5 and @Name = "A%" give "[StoreID] = @StoreID AND [Name] LIKE @Name". A
        ' string without wildcards behaves much like equality.
        If TypeOf spParam.Value Is String Then
          aslstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {CType("@", Char)}) & "] LIKE " & spParam.ParameterName)
        Else
          aslstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {CType("@", Char)}) & "] = " & spParam.ParameterName)
        End If

      Next

      If aslstWhere.Count > 0 Then
        strSql &= " WHERE " & Join(aslstWhere.ToArray, " AND ")
      End If

      Using scmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
        scmdCommand.CommandTimeout = 15
        scmdCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scmdCommand)

          ' Open data'
          GetDataSetLike = New clsDsTenderTotals
          sdaAdapter.Fill(GetDataSetLike, "TenderTotals")

        End Using
      End Using

    Catch objThreadAbortException As System.Threading.ThreadAbortException

      Throw

    Catch objException As Exception
      ' Some other exception'
      Throw New ApplicationException( _
       "clsDbTenderTotals.GetDataSet: " & _
       "Error retrieving data from table ""TenderTotals"": " & _
       objException.Message, _
       objException)

    End Try

  End Function

  ''' <summary>
  ''' Combines the LIKE matching of GetDataSetLike with the verbatim ORDER BY of GetDataSetSort.
  ''' </summary>
  Friend Shared Function GetDataSetLikeSort(
   ByVal strOrderBy As String,
   ByVal scConnection As SqlConnection,
   ByVal stTransaction As SqlTransaction,
   ByVal ParamArray aspParams() As SqlParameter) _
   As clsDsTenderTotals

    Try

      Dim aslstWhere As List(Of String)
      aslstWhere = New List(Of String)

      Dim strSql As String
      strSql = _
       "SELECT " & _
       "[StoreID], " & _
       "[BatchNumber], " & _
       "[TenderID], " & _
       "[Open], " & _
       "[Shift], " & _
       "[Close], " & _
       "[Count], " & _
       "[DBTimeStamp], " & _
       "[OpenForeign], " & _
       "[CloseForeign], " & _
       "[ShiftForeign], " & _
       "[ShiftRoundingError], " & _
       "[ID] " & _
       "FROM [TenderTotals]"

      ' Add WHERE clause from params'
      Dim spParam As SqlParameter
      For Each spParam In aspParams

        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException( _
           "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        If TypeOf spParam.Value Is String Then
          aslstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {CType("@", Char)}) & "] LIKE " & spParam.ParameterName)
        Else
          aslstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {CType("@", Char)}) & "] = " & spParam.ParameterName)
        End If

      Next

      If aslstWhere.Count > 0 Then
        strSql &= " WHERE " & Join(aslstWhere.ToArray, " AND ")
      End If

      ' Appended after the WHERE clause, so strOrderBy must not be empty.
      strSql &= " ORDER BY " & strOrderBy

      Using scmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
        scmdCommand.CommandTimeout = 15
        scmdCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scmdCommand)

          ' Open data'
          GetDataSetLikeSort = New clsDsTenderTotals
          sdaAdapter.Fill(GetDataSetLikeSort, "TenderTotals")

        End Using
      End Using

    Catch objThreadAbortException As System.Threading.ThreadAbortException

      Throw

    Catch objException As Exception
      ' Some other exception'
      Throw New ApplicationException( _
       "clsDbTenderTotals.GetDataSet: " & _
       "Error retrieving data from table ""TenderTotals"": " & _
       objException.Message, _
       objException)

    End Try

  End Function

  ''' <summary>
  ''' Despite the name, this overload has no filter and fills the dataset with every row of
  ''' TenderTotals.
  ''' </summary>
  Friend Shared Function GetRecord(
   ByVal scConnection As SqlConnection,
   ByVal stTransaction As SqlTransaction) _
   As clsDsTenderTotals

    Try

      Dim strSql As String
      strSql = _
       "SELECT " & _
       "[StoreID], " & _
       "[BatchNumber], " & _
       "[TenderID], " & _
       "[Open], " & _
       "[Shift], " & _
       "[Close], " & _
       "[Count], " & _
       "[DBTimeStamp], " & _
       "[OpenForeign], " & _
       "[CloseForeign], " & _
       "[ShiftForeign], " & _
       "[ShiftRoundingError], " & _
       "[ID] " & _
       "FROM [TenderTotals]"

      Using scmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
        scmdCommand.CommandTimeout = 15

        Using sdaAdapter As New SqlDataAdapter(scmdCommand)

          ' Open data'
          GetRecord = New clsDsTenderTotals
          sdaAdapter.Fill(GetRecord, "TenderTotals")

        End Using
      End Using

    Catch objThreadAbortException As System.Threading.ThreadAbortException

      Throw

    Catch objException As Exception
      ' Some other exception'
      Throw New ApplicationException( _
       "clsDbTenderTotals.GetRecord: " & _
       "Error retrieving data from table ""TenderTotals"": " & _
       objException.Message, _
       objException)

    End Try

  End Function

  ''' <summary>
  ''' Builds the same exact-match WHERE clause as GetDataSet. It can return any number of rows, not
  ''' just one.
  ''' </summary>
  Friend Shared Function GetRecord(
   ByVal scConnection As SqlConnection,
   ByVal stTransaction As SqlTransaction,
   ByVal ParamArray aspParams() As SqlParameter) _
   As clsDsTenderTotals

    Try

      Dim aslstWhere As List(Of String)
      aslstWhere = New List(Of String)

      Dim strSql As String
      strSql = _
       "SELECT " & _
       "[StoreID], " & _
       "[BatchNumber], " & _
       "[TenderID], " & _
       "[Open], " & _
       "[Shift], " & _
       "[Close], " & _
       "[Count], " & _
       "[DBTimeStamp], " & _
       "[OpenForeign], " & _
       "[CloseForeign], " & _
       "[ShiftForeign], " & _
       "[ShiftRoundingError], " & _
       "[ID] " & _
       "FROM [TenderTotals]"

      ' Add WHERE clause from params'
      Dim spParam As SqlParameter
      For Each spParam In aspParams

        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException( _
           "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        aslstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {CType("@", Char)}) & "] = " & spParam.ParameterName)

      Next

      If aslstWhere.Count > 0 Then
        strSql &= " WHERE " & Join(aslstWhere.ToArray, " AND ")
      End If

      Using scmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
        scmdCommand.CommandTimeout = 15
        scmdCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scmdCommand)

          ' Open data'
          GetRecord = New clsDsTenderTotals
          sdaAdapter.Fill(GetRecord, "TenderTotals")

        End Using
      End Using

    Catch objThreadAbortException As System.Threading.ThreadAbortException

      Throw

    Catch objException As Exception
      ' Some other exception'
      Throw New ApplicationException( _
       "clsDbTenderTotals.GetRecord: " & _
       "Error retrieving data from table ""TenderTotals"": " & _
       objException.Message, _
       objException)

    End Try

  End Function

  ''' <summary>
  ''' Builds the same LIKE-for-strings clause as GetDataSetLike. It can return any number of rows.
  ''' </summary>
  Friend Shared Function GetRecordLike(
   ByVal scConnection As SqlConnection,
   ByVal stTransaction As SqlTransaction,
   ByVal ParamArray aspParams() As SqlParameter) _
   As clsDsTenderTotals

    Try

      Dim aslstWhere As List(Of String)
      aslstWhere = New List(Of String)

      Dim strSql As String
      strSql = _
       "SELECT " & _
       "[StoreID], " & _
       "[BatchNumber], " & _
       "[TenderID], " & _
       "[Open], " & _
       "[Shift], " & _
       "[Close], " & _
       "[Count], " & _
       "[DBTimeStamp], " & _
       "[OpenForeign], " & _
       "[CloseForeign], " & _
       "[ShiftForeign], " & _
       "[ShiftRoundingError], " & _
       "[ID] " & _
       "FROM [TenderTotals]"

      ' Add WHERE clause from params'
      Dim spParam As SqlParameter
      For Each spParam In aspParams

        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException( _
           "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        If TypeOf spParam.Value Is String Then
          aslstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {CType("@", Char)}) & "] LIKE " & spParam.ParameterName)
        Else
          aslstWhere.Add("[" & spParam.ParameterName.Trim(New Char() {CType("@", Char)}) & "] = " & spParam.ParameterName)
        End If

      Next

      If aslstWhere.Count > 0 Then
        strSql &= " WHERE " & Join(aslstWhere.ToArray, " AND ")
      End If

      Using scmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
        scmdCommand.CommandTimeout = 15
        scmdCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scmdCommand)

          ' Open data'
          GetRecordLike = New clsDsTenderTotals
          sdaAdapter.Fill(GetRecordLike, "TenderTotals")

        End Using
      End Using

    Catch objThreadAbortException As System.Threading.ThreadAbortException

      Throw

    Catch objException As Exception
      ' Some other exception'
      Throw New ApplicationException( _
       "clsDbTenderTotals.GetRecord: " & _
       "Error retrieving data from table ""TenderTotals"": " & _
       objException.Message, _
       objException)

    End Try

  End Function

#End Region 'GetDataSet Methods'

  ''' <summary>
  ''' Removes every row of TenderTotals on a connection it opens and owns, with no transaction. The
  ''' delete therefore takes effect as soon as the statement completes and cannot be rolled back by
  ''' a caller.
  ''' </summary>
  Friend Shared Sub Delete()

    Try

      Dim strSql As String
      strSql = "DELETE FROM [TenderTotals]"

      ' The connection string comes from the program's settings, so this overload does not take
      ' part in any connection or transaction the caller holds.
      Using scnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scnConnection.Open()

        Using scmdCommand As New SqlCommand(strSql, scnConnection)
          scmdCommand.CommandTimeout = 15
          scmdCommand.ExecuteNonQuery()

        End Using
        ' Closes explicitly before the Using block disposes the connection, which would close it
        ' anyway.
        scnConnection.Close()

      End Using

    Catch objThreadAbortException As System.Threading.ThreadAbortException

      Throw

    Catch objException As Exception
      ' Some other exception'
      Throw New ApplicationException( _
       "clsDbTenderTotals.Delete: " & _
       "Error deleting data from table ""TenderTotals"": " & _
       objException.Message, _
       objException)

    End Try

  End Sub

  ''' <summary>
  ''' Removes every row using the caller's connection, which must already be open because
  ''' ExecuteNonQuery does not open it. If that connection has a pending transaction, SqlCommand
  ''' refuses to run without it; use the overload that takes the transaction instead.
  ''' </summary>
  Friend Shared Sub Delete( _
   ByVal scConnection As SqlConnection)

    Try

      Dim strSql As String
      strSql = "DELETE FROM [TenderTotals]"

      Using scmdCommand As New SqlCommand(strSql, scConnection)
        scmdCommand.CommandTimeout = 15
        scmdCommand.ExecuteNonQuery()

      End Using

    Catch objThreadAbortException As System.Threading.ThreadAbortException

      Throw

    Catch objException As Exception
      ' Some other exception'
      Throw New ApplicationException( _
       "clsDbTenderTotals.Delete: " & _
       "Error deleting data from table ""TenderTotals"": " & _
       objException.Message, _
       objException)

    End Try

  End Sub

  ''' <summary>
  ''' Removes every row inside the caller's transaction, so the deletion is only permanent when the
  ''' caller commits and is undone on rollback.
  ''' </summary>
  Friend Shared Sub Delete( _
   ByVal scConnection As SqlConnection, _
   ByVal stTransaction As SqlTransaction)

    Try

      Dim strSql As String
      strSql = "DELETE FROM [TenderTotals]"

      Using scmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
        scmdCommand.CommandTimeout = 15
        scmdCommand.ExecuteNonQuery()

      End Using

    Catch objThreadAbortException As System.Threading.ThreadAbortException

      Throw

    Catch objException As Exception
      ' Some other exception'
      Throw New ApplicationException( _
       "clsDbTenderTotals.Delete: " & _
       "Error deleting data from table ""TenderTotals"": " & _
       objException.Message, _
       objException)

    End Try

  End Sub

#Region "Table Functions"

  Friend Shared Function LookupDataRowFromTable( _
   ByVal dtTable As clsDtTenderTotals, _
   ByVal ParamArray aspParams() As SqlParameter) _
   As clsDrTenderTotals

    Dim aslstSelect As New List(Of String)

    Try

      ' Create SELECT expression'
      Dim spParam As SqlParameter
      For Each spParam In aspParams

        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException( _
           "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        ' The order of the tests matters. Strings are checked first, so a string "123" is compared
        ' as text. Booleans are checked before IsNumeric, which also returns True for a Boolean.
        If TypeOf spParam.Value Is String Then
          ' Substring(1) drops the leading '@'. Each single quote is doubled so the literal stays
          ' intact, so the value it's becomes 'it''s'.
          aslstSelect.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
        ElseIf TypeOf spParam.Value Is Boolean Then
          ' Written as the text 'True' or 'False' in quotes, which Select converts to the column's
          ' type.
          aslstSelect.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
        ElseIf TypeOf spParam.Value Is Date Then
          ' The invariant culture keeps the #...# date literal in month/day/year form whatever the
          ' machine's regional settings are.
          aslstSelect.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
        ElseIf IsNumeric(spParam.Value) Then
          ' The invariant culture keeps '.' as the decimal separator, so 2.5 is written as "2.5"
          ' and not "2,5".
          aslstSelect.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
        Else
          ' Any other value type, such as a Guid, cannot be written as a literal here and is
          ' rejected.
          Throw New ApplicationException( _
           "Cannot select by data type '" & _
           spParam.Value.GetType.ToString & _
           "' on field [" & _
           spParam.ParameterName.Substring(1) & _
           "]")
        End If

      Next

      ' Select rows'
      Dim drSelectedRows() As clsDrTenderTotals
      ' With no parameters the filter is an empty string and Select returns all rows. The cast to
      ' clsDrTenderTotals() works only because dtTable is the typed table whose rows are of that
      ' class.
      drSelectedRows = CType(dtTable.Select(String.Join(" AND ", aslstSelect.ToArray)), clsDrTenderTotals())

      ' No match gives Nothing rather than an exception, so callers must test the result before
      ' using it.
      If drSelectedRows Is Nothing OrElse drSelectedRows.Length = 0 Then
        ' No rows returned'
        Return Nothing
      End If

      ' Return first row'
      Return drSelectedRows(0)

    Catch objThreadAbortException As System.Threading.ThreadAbortException

      Throw

    Catch objException As Exception
      ' Some other exception'
      Throw New ApplicationException( _
       "clsDbTenderTotals.LookupDataRowFromTable: " & _
       "Error filtering data in table ""TenderTotals"": " & _
       objException.Message, _
       objException)

    End Try

  End Function

  ''' <summary>
  ''' Same filter as LookupDataRowFromTable, but copies every matching row into a new, detached
  ''' clsDtTenderTotals instead of returning only the first.
  ''' </summary>
  Friend Shared Function LookupDataTableFromTable( _
   ByVal dtTable As clsDtTenderTotals, _
   ByVal ParamArray aspParams() As SqlParameter) _
   As clsDtTenderTotals

    Dim aslstSelect As New List(Of String)

    Try

      ' Created before filtering, so a search that matches nothing returns an empty table rather
      ' than Nothing.
      LookupDataTableFromTable = New clsDtTenderTotals()

      ' Create SELECT expression'
      Dim spParam As SqlParameter
      For Each spParam In aspParams

        If spParam.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException( _
           "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        If TypeOf spParam.Value Is String Then
          aslstSelect.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
        ElseIf TypeOf spParam.Value Is Boolean Then
          aslstSelect.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
        ElseIf TypeOf spParam.Value Is Date Then
          aslstSelect.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
        ElseIf IsNumeric(spParam.Value) Then
          aslstSelect.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
        Else
          Throw New ApplicationException( _
           "Cannot select by data type '" & _
           spParam.Value.GetType.ToString & _
           "' on field [" & _
           spParam.ParameterName.Substring(1) & _
           "]")
        End If

      Next

      ' Select rows'
      Dim drSelectedRows() As clsDrTenderTotals
      drSelectedRows = CType(dtTable.Select(String.Join(" AND ", aslstSelect.ToArray)), clsDrTenderTotals())

      If Not drSelectedRows Is Nothing Then
        ' Move selected rows to return table'
        Dim drSelectedRow As clsDrTenderTotals
        For Each drSelectedRow In drSelectedRows
          ' ImportRow copies the row's values and row state into the new table. The source row
          ' stays in dtTable, so changes to the returned rows do not affect the original table.
          LookupDataTableFromTable.ImportRow(drSelectedRow)
        Next
      End If

    Catch objThreadAbortException As System.Threading.ThreadAbortException

      Throw

    Catch objException As Exception
      ' Some other exception'
      Throw New ApplicationException( _
       "clsDbTenderTotals.LookupDataTableFromTable: " & _
       "Error filtering data in table ""TenderTotals"": " & _
       objException.Message, _
       objException)

    End Try

  End Function

#End Region 'Table Functions'

#End Region 'Data Access Methods'

End Class
