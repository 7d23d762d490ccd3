' Reads rows of the OldJournal table from SQL Server through static helpers that each build a
' SELECT of the same six columns, optionally filter and sort it, and fill a typed data set or data
' table. The data set and record methods open and dispose their own connection from
' Settings.RmsConnectionString, while the data row methods run on a connection the caller supplies
' and leave it to the caller. Filters come from SqlParameter objects whose names, less the leading
' "@", are taken as column names, and sort clauses pass through CheckOrderBy before being
' appended. Failures other than thread aborts are rethrown wrapped in an ApplicationException
' whose message names the method family.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbOldJournal

#Region " GetDataSet Overloads "

   ''' <summary>Get a data set of all data in the OldJournal table.</summary>
   Friend Overloads Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsOldJournal

      Dim dsData As clsDsOldJournal

      Try

         Dim strSql As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] " & _
             "FROM [OldJournal]"
         ' CheckOrderBy throws on a clause it rejects and otherwise returns it unchanged, so the
         ' clause is appended only when it is non-blank; Nothing, empty or whitespace input leaves
         ' the query unsorted.
         If Not String.IsNullOrWhiteSpace(CheckOrderBy(strOrderBy)) Then strSql &= " ORDER BY " & strOrderBy

         ' The connection is opened and disposed within this method, so no connection outlives the
         ' call; the explicit Close is followed by disposal at End Using.
         Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
            scConnection.Open()

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
               ' Fifteen seconds per command; a slower query ends in a SqlException, which the
               ' general catch below wraps like any other failure.
               scCommand.CommandTimeout = 15

               Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                  dsData = New clsDsOldJournal
                  ' Rows go into the table named OldJournal inside the typed set, the same table
                  ' name every Fill in the data set and record methods uses.
                  sdaAdapter.Fill(dsData, "OldJournal")
               End Using
            End Using
            scConnection.Close()
         End Using

      Catch ex As Threading.ThreadAbortException
         'Do nothing. The user has aborted the operation
         Throw

      Catch ex As System.Exception
         ' Every other failure, including an ApplicationException raised by CheckOrderBy inside
         ' the Try, is rethrown with this prefix and the original as InnerException, so callers
         ' see either this ApplicationException or the ThreadAbortException.
         Throw New System.ApplicationException("clsDbOldJournal.GetDataSet: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)

      End Try

      ' Reached only after Fill succeeded, because every failure path throws. dsData is
      ' therefore always assigned here.
      Return dsData

   End Function

   ''' <summary>Collects row data based on said parameters</summary>
   ''' <param name="aspParams">Array of parameters to return records for</param>
   Friend Overloads Shared Function GetDataSet( _
         ByVal ParamArray aspParams() As SqlClient.SqlParameter _
         ) As clsDsOldJournal

      Dim dsData As clsDsOldJournal

      Try

         'Build the WHERE clause.
         Dim lstWhereClause As New List(Of String)
         Dim strSql As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] " & _
             "FROM [OldJournal]"
         ' Each parameter becomes one equality test joined with AND; for @StoreID and @BatchNumber
         ' the text becomes " WHERE [StoreID] = @StoreID AND [BatchNumber] = @BatchNumber". With
         ' no parameters no WHERE is added and the whole table is returned.
         For Each scParam As SqlClient.SqlParameter In aspParams
            ' This check runs inside the Try, so its message reaches the caller wrapped in the
            ' GetDataSet error below, with this exception as InnerException.
            If Not scParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
            ' Trim removes "@" from both ends of the name, so "@ID" yields the column [ID]; the
            ' rest of the name must match a column of OldJournal, or the server rejects the query.
            lstWhereClause.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
         Next
         If lstWhereClause.Count > 0 Then strSql &= " WHERE " & Join(lstWhereClause.ToArray, " AND ")

         Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
            scConnection.Open()

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
               scCommand.CommandTimeout = 15
               ' The same parameter objects supply the values for the placeholders written into
               ' the WHERE clause, so each placeholder name and its value stay paired without
               ' further mapping.
               scCommand.Parameters.AddRange(aspParams)

               Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                  dsData = New clsDsOldJournal
                  sdaAdapter.Fill(dsData, "OldJournal")
               End Using
            End Using
            scConnection.Close()
         End Using

      Catch ex As Threading.ThreadAbortException
         'Do nothing. The user has aborted the operation
         Throw

      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbOldJournal.GetDataSet: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)

      End Try

      Return dsData

   End Function

   ''' <summary>Collects row data based on said parameters</summary>
   ''' <param name="aspParams">Array of parameters to return records for</param>
   Friend Overloads Shared Function GetDataSetSort( _
         ByVal strOrderBy As String, _
         ByVal ParamArray aspParams() As SqlClient.SqlParameter _
         ) As clsDsOldJournal

      Dim dsData As clsDsOldJournal

      Try

         'Build the WHERE clause.
         Dim lstWhereClause As New List(Of String)
         Dim strSql As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] " & _
             "FROM [OldJournal]"
         For Each scParam As SqlClient.SqlParameter In aspParams
            If Not scParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
            lstWhereClause.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
         Next
         If lstWhereClause.Count > 0 Then strSql &= " WHERE " & Join(lstWhereClause.ToArray, " AND ")
         ' The sort is appended after the WHERE clause because SQL requires ORDER BY to follow it;
         ' swapping these two statements would produce an invalid query.
         If Not String.IsNullOrWhiteSpace(CheckOrderBy(strOrderBy)) Then strSql &= " ORDER BY " & strOrderBy

         Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
            scConnection.Open()

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
               scCommand.CommandTimeout = 15
               scCommand.Parameters.AddRange(aspParams)

               Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                  dsData = New clsDsOldJournal
                  sdaAdapter.Fill(dsData, "OldJournal")
               End Using
            End Using
            scConnection.Close()
         End Using

      Catch ex As Threading.ThreadAbortException
         'Do nothing. The user has aborted the operation
         Throw

      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbOldJournal.GetDataSet: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)

      End Try

      Return dsData

   End Function

   ''' <summary>Collects row data based on said parameters</summary>
   ''' <param name="aspParams">Array of parameters to return records for</param>
   Friend Overloads Shared Function GetDataSetLike( _
         ByVal ParamArray aspParams() As SqlClient.SqlParameter _
         ) As clsDsOldJournal

      Dim dsData As clsDsOldJournal

      Try

         'Build the WHERE clause.
         Dim lstWhereClause As New List(Of String)
         Dim strSql As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] " & _
             "FROM [OldJournal]"
         For Each scParam As SqlClient.SqlParameter In aspParams
            If Not scParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
            ' String values are compared with LIKE so the caller's own wildcards apply; a value of
            ' "AB%" matches every value starting with AB.
            If TypeOf scParam.Value Is String Then
               lstWhereClause.Add("[" & scParam.ParameterName.Trim("@"c) & "] LIKE " & scParam.ParameterName)
            Else
               ' Non-string values, including DBNull and Nothing, keep the exact = comparison used
               ' by GetDataSet.
               lstWhereClause.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
            End If
         Next
         If lstWhereClause.Count > 0 Then strSql &= " WHERE " & Join(lstWhereClause.ToArray, " AND ")

         Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
            scConnection.Open()

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
               scCommand.CommandTimeout = 15
               scCommand.Parameters.AddRange(aspParams)

               Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                  dsData = New clsDsOldJournal
                  sdaAdapter.Fill(dsData, "OldJournal")
               End Using
            End Using
            scConnection.Close()
         End Using

      Catch ex As Threading.ThreadAbortException
         'Do nothing. The user has aborted the operation
         Throw

      Catch ex As System.Exception
         ' As in the other GetDataSet variants, the message names GetDataSet whichever overload
         ' failed, so the inner exception's stack trace is what identifies the exact method.
         Throw New System.ApplicationException("clsDbOldJournal.GetDataSet: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)

      End Try

      Return dsData

   End Function

   ''' <summary>Collects row data based on said parameters</summary>
   ''' <param name="aspParams">Array of parameters to return records for</param>
   Friend Overloads Shared Function GetDataSetLikeSort( _
         ByVal strOrderBy As String, _
         ByVal ParamArray aspParams() As SqlClient.SqlParameter _
         ) As clsDsOldJournal

      Dim dsData As clsDsOldJournal

      Try

         'Build the WHERE clause.
         Dim lstWhereClause As New List(Of String)
         Dim strSql As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] " & _
             "FROM [OldJournal]"
         For Each scParam As SqlClient.SqlParameter In aspParams
            If Not scParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
            If TypeOf scParam.Value Is String Then
               lstWhereClause.Add("[" & scParam.ParameterName.Trim("@"c) & "] LIKE " & scParam.ParameterName)
            Else
               lstWhereClause.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
            End If
         Next
         If lstWhereClause.Count > 0 Then strSql &= " WHERE " & Join(lstWhereClause.ToArray, " AND ")
         ' Same sort handling as GetDataSetSort, applied after the mixed LIKE and = filters.
         If Not String.IsNullOrWhiteSpace(CheckOrderBy(strOrderBy)) Then strSql &= " ORDER BY " & strOrderBy

         Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
            scConnection.Open()

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
               scCommand.CommandTimeout = 15
               scCommand.Parameters.AddRange(aspParams)

               Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                  dsData = New clsDsOldJournal
                  sdaAdapter.Fill(dsData, "OldJournal")
               End Using
            End Using
            scConnection.Close()
         End Using

      Catch ex As Threading.ThreadAbortException
         'Do nothing. The user has aborted the operation
         Throw

      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbOldJournal.GetDataSet: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)

      End Try

      Return dsData

   End Function

   ''' <summary>Collects row data based on said parameters</summary>
   ''' <param name="intID">Value of the ID field</param>
   ''' <remarks>Parameters correspond to Primary Keys in the selected record</remarks>
   Friend Overloads Shared Function GetDataSet(ByVal intID As Integer) As clsDsOldJournal

      Dim dsData As clsDsOldJournal

      Try

         ' Only the ID filter is used, and its value travels as a parameter rather than in the
         ' text, so the statement can be a constant.
         Const strSQL As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] " & _
             "FROM [OldJournal] " & _
             "WHERE [ID] = @ID"

         Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
            scConnection.Open()

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
               scCommand.CommandTimeout = 15
               ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
               ' int.
               scCommand.Parameters.AddWithValue("@ID", intID)

               Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                  dsData = New clsDsOldJournal
                  sdaAdapter.Fill(dsData, "OldJournal")
               End Using
            End Using
            scConnection.Close()
         End Using

      Catch ex As Threading.ThreadAbortException
         'Do nothing. The user has aborted the operation
         Throw

      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbOldJournal.GetDataSet: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)

      End Try

      Return dsData

   End Function

   ''' <summary>Collects row data based on said parameters</summary>
   ''' <param name="intID">Value of the ID field</param>
   ''' <remarks>Parameters correspond to Primary Keys in the selected record</remarks>
   Friend Overloads Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsOldJournal

      Dim dsData As clsDsOldJournal

      Try

         Dim strSQL As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] " & _
             "FROM [OldJournal] " & _
             "WHERE [ID] = @ID"
         ' Sorting a single-ID filter only changes row order when more than one row carries that
         ' ID; the clause is still validated by CheckOrderBy.
         If Not String.IsNullOrWhiteSpace(CheckOrderBy(strOrderBy)) Then strSQL &= " ORDER BY " & strOrderBy

         Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
            scConnection.Open()

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
               scCommand.CommandTimeout = 15
               scCommand.Parameters.AddWithValue("@ID", intID)

               Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                  dsData = New clsDsOldJournal
                  sdaAdapter.Fill(dsData, "OldJournal")
               End Using
            End Using
            scConnection.Close()
         End Using

      Catch ex As Threading.ThreadAbortException
         'Do nothing. The user has aborted the operation
         Throw

      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbOldJournal.GetDataSet: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)

      End Try

      Return dsData

   End Function

#End Region

#Region " GetRecord Overloads "

   ''' <summary>Collects row data based on said parameters</summary>
   ''' <param name="intID">Value of the ID field</param>
   ''' <remarks>Parameters correspond to Primary Keys in the selected record</remarks>
   Friend Overloads Shared Function GetRecord(ByVal intID As Integer) As clsDsOldJournal

      Dim dsData As clsDsOldJournal

      Try

         ' Same query as GetDataSet(intID); only the method name in the error message differs, so
         ' the two return the same rows.
         Const strSQL As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] " & _
             "FROM [OldJournal] " & _
             "WHERE [ID] = @ID"

         Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
            scConnection.Open()

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
               scCommand.CommandTimeout = 15
               scCommand.Parameters.AddWithValue("@ID", intID)

               Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                  dsData = New clsDsOldJournal
                  sdaAdapter.Fill(dsData, "OldJournal")
               End Using
            End Using
            scConnection.Close()
         End Using

      Catch ex As Threading.ThreadAbortException
         'Do nothing. The user has aborted the operation
         Throw

      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbOldJournal.GetRecord: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)

      End Try

      Return dsData

   End Function

   ''' <summary>Collects row data based on said parameters</summary>
   ''' <param name="aspParams">Array of parameters to return records for</param>
   Friend Overloads Shared Function GetRecord( _
         ByVal ParamArray aspParams() As SqlClient.SqlParameter _
         ) As clsDsOldJournal

      Dim dsData As clsDsOldJournal

      Try

         'Build the WHERE clause.
         Dim lstWhereClause As New List(Of String)
         Dim strSql As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] " & _
             "FROM [OldJournal]"
         ' Filter building matches GetDataSet with parameters: each name less its "@" is a column
         ' tested for equality, joined with AND.
         For Each scParam As SqlClient.SqlParameter In aspParams
            If Not scParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
            lstWhereClause.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
         Next
         If lstWhereClause.Count > 0 Then strSql &= " WHERE " & Join(lstWhereClause.ToArray, " AND ")

         Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
            scConnection.Open()

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
               scCommand.CommandTimeout = 15
               scCommand.Parameters.AddRange(aspParams)

               Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                  dsData = New clsDsOldJournal
                  sdaAdapter.Fill(dsData, "OldJournal")
               End Using
            End Using
            scConnection.Close()
         End Using

      Catch ex As Threading.ThreadAbortException
         'Do nothing. The user has aborted the operation
         Throw

      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbOldJournal.GetRecord: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)

      End Try

      Return dsData

   End Function

   ''' <summary>Collects row data based on said parameters</summary>
   ''' <param name="aspParams">Array of parameters to return records for</param>
   Friend Overloads Shared Function GetRecordLike( _
         ByVal ParamArray aspParams() As SqlClient.SqlParameter _
         ) As clsDsOldJournal

      Dim dsData As clsDsOldJournal

      Try

         'Build the WHERE clause.
         Dim lstWhereClause As New List(Of String)
         Dim strSql As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] " & _
             "FROM [OldJournal]"
         For Each scParam As SqlClient.SqlParameter In aspParams
            If Not scParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
            ' As in GetDataSetLike, only String values switch to LIKE; others stay on =.
            If TypeOf scParam.Value Is String Then
               lstWhereClause.Add("[" & scParam.ParameterName.Trim("@"c) & "] LIKE " & scParam.ParameterName)
            Else
               lstWhereClause.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
            End If
         Next
         If lstWhereClause.Count > 0 Then strSql &= " WHERE " & Join(lstWhereClause.ToArray, " AND ")

         Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
            scConnection.Open()

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
               scCommand.CommandTimeout = 15
               scCommand.Parameters.AddRange(aspParams)

               Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                  dsData = New clsDsOldJournal
                  sdaAdapter.Fill(dsData, "OldJournal")
               End Using
            End Using
            scConnection.Close()
         End Using

      Catch ex As Threading.ThreadAbortException
         'Do nothing. The user has aborted the operation
         Throw

      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbOldJournal.GetRecord: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)

      End Try

      Return dsData

   End Function

#End Region

#Region " GetDataRow Overloads "

   ''' <summary>Collects a single row of data based on an Open SqlClient.SqlDataReader object</summary>
   ''' <param name="scConnection">Open SqlClient.SqlConnection object</param>
   Friend Overloads Shared Function GetDataRow( _
         ByVal scConnection As SqlClient.SqlConnection _
         ) As clsDrOldJournal

      ' Starts as Nothing so that an empty result returns Nothing instead of a row.
      Dim drItem As clsDrOldJournal = Nothing

      Try

         Const strSql As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] " & _
             "FROM [OldJournal]"

         ' The caller's connection is used as given and is not closed or disposed here; its
         ' lifetime stays with the caller.
         Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
            scCommand.CommandTimeout = 15

            Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
               'Fill our dataset for this record, then grab it from the set.
               Using sdtTable As New clsDtOldJournal
                  ' With no WHERE clause, Fill loads every OldJournal row into this temporary
                  ' typed table even though only one row is kept.
                  sdaAdapter.Fill(sdtTable)
                  If sdtTable.Rows.Count > 0 Then
                     ' The cast relies on the typed table creating clsDrOldJournal rows. Without
                     ' ORDER BY, which row comes first is not fixed by the query, so repeated
                     ' calls may return different rows.
                     drItem = CType(sdtTable.Rows(0), clsDrOldJournal)
                  End If
               End Using
            End Using
         End Using

      Catch ex As Threading.ThreadAbortException
         'Do nothing. The user has aborted the operation
         Throw
      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbOldJournal.GetDataRow: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)
      End Try

      ' Nothing when the table was empty, otherwise the first filled row.
      Return drItem

   End Function

   ''' <summary>Collects row data based on said parameters and for an open SqlClient.SqlConnection object</summary>
   ''' <param name="scConnection">Open SqlClient.SqlConnection object</param>
   ''' <param name="aspParams">Array of parameters to return records for</param>
   Friend Overloads Shared Function GetDataRow( _
         ByVal scConnection As SqlClient.SqlConnection, _
         ByVal ParamArray aspParams() As SqlClient.SqlParameter _
         ) As clsDrOldJournal

      Dim drItem As clsDrOldJournal = Nothing

      Try

         'Build the WHERE clause.
         Dim lstWhereClause As New List(Of String)
         Dim strSql As String = _
             "SELECT [ID], [StoreID], [BatchNumber], [ClosingTime], [Journal], [DBTimeStamp] " & _
             "FROM [OldJournal]"
         For Each scParam As SqlClient.SqlParameter In aspParams
            If Not scParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & scParam.ParameterName)
            lstWhereClause.Add("[" & scParam.ParameterName.Trim("@"c) & "] = " & scParam.ParameterName)
         Next
         If lstWhereClause.Count > 0 Then strSql &= " WHERE " & Join(lstWhereClause.ToArray, " AND ")

         ' Same WHERE construction as GetDataSet with parameters, but executed on the caller's
         ' connection, which this method neither opens nor closes.
         Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
            scCommand.CommandTimeout = 15
            scCommand.Parameters.AddRange(aspParams)

            Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
               'Fill our dataset for this record, then grab it from the set.
               Using sdtTable As New clsDtOldJournal
                  sdaAdapter.Fill(sdtTable)
                  If sdtTable.Rows.Count > 0 Then
                     ' Only the first matching row is returned; when the parameters match several
                     ' rows the rest are dropped, and their order is not fixed by the query.
                     drItem = CType(sdtTable.Rows(0), clsDrOldJournal)
                  End If
               End Using
            End Using
         End Using

      Catch ex As Threading.ThreadAbortException
         'Do nothing. The user has aborted the operation
         Throw
      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbOldJournal.GetDataRow: Error retrieving data from table ""OldJournal"": " & ex.Message, ex)
      End Try

      Return drItem

   End Function

#End Region

   ''' <summary>Rejects an ORDER BY clause that could end or extend the statement.</summary>
   Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
      ' A Nothing clause is passed back as is. Any other clause without the four rejected markers
      ' that is a comma separated list of column names, each optionally followed by ASC or DESC,
      ' is returned unchanged, such as "[ClosingTime] DESC, [ID]".
      If strOrderBy IsNot Nothing Then
         ' Checked before the pattern so that statement terminators, comment openers and quotes
         ' all fail early with the same message.
         If strOrderBy.Contains(";") OrElse strOrderBy.Contains("--") OrElse strOrderBy.Contains("/*") OrElse strOrderBy.Contains("'") Then
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
         End If
         ' One sort item: a bracketed name (any characters except "]") or a word, optionally
         ' dotted into parts such as dbo.[OldJournal].[ID], then an optional ASC or DESC; function
         ' calls and arithmetic don't match.
         Const strItem As String = "(\[[^\]]+\]|\w+)(\s*\.\s*(\[[^\]]+\]|\w+))*(\s+(ASC|DESC))?"
         ' The whole string must be blank or a comma-separated list of items, case-insensitive, so
         ' "storeid asc, [ID]" passes while "ID DESC DESC" or "LEN(Journal)" throws; a blank
         ' string matches the optional group and is returned.
         If Not Regex.IsMatch(strOrderBy, "^\s*(" & strItem & "\s*(,\s*" & strItem & "\s*)*)?$", RegexOptions.IgnoreCase) Then
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
         End If
      End If
      ' Callers test this result only for blankness and then append their own argument, which is
      ' the same string since nothing here alters it.
      Return strOrderBy
   End Function

End Class
