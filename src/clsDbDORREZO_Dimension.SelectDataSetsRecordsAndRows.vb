Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbDORREZO_Dimension

   ''' <summary>
   ''' Checks that an order by clause only names columns of the DORREZO_Dimension table.
   ''' </summary>
   ''' <param name="strOrderBy">Order by clause to check.</param>
   ''' <returns>True if the clause only holds known columns with an optional sort direction.</returns>
   Private Shared Function IsValidOrderBy(ByVal strOrderBy As String) As Boolean
      ' An empty or whitespace-only clause is rejected. So every Sort overload throws rather than
      ' running a query without ORDER BY.
      If String.IsNullOrWhiteSpace(strOrderBy) Then Return False

      ' A trailing or doubled comma gives an empty item, which fails the pattern below. So "ID,"
      ' is rejected as a whole.
      For Each strItem As String In strOrderBy.Split(","c)
         ' Each comma-separated item must be one of the four selected columns. It may have an
         ' DORREZO_Dimension prefix, square brackets and ASC or DESC, in any letter case. For example,
         ' "Title DESC, [DORREZO_Dimension].[ID]" passes, but "Title; DELETE" or "Title, 1" is
         ' rejected.
         If Not Regex.IsMatch(strItem, "^\s*(\[?DORREZO_Dimension\]?\.)?\[?(ID|Title|Type|HQID)\]?(\s+(ASC|DESC))?\s*$", RegexOptions.IgnoreCase) Then
            Return False
         End If
      Next

      Return True
   End Function

   ''' <summary>
   ''' Loads a dataset from the DORREZO_Dimension table.
   ''' </summary>
   ''' <param name="strOrderBy">Column to order the returned dataset by.</param>
   ''' <param name="aspParams">Column values to filter on (ANDed)</param>
   ''' <returns>DataSet with DORREZO_Dimension table filled.</returns>
   ''' <remarks>Values of string type will be filtered by equality. To filter using LIKE, use GetDataSetLikeSort().</remarks>
   Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Dimension

      Dim dsReturn As clsDsDORREZO_Dimension = Nothing

      Try

         ' load individual list of where clause elements
         Dim aWhereStatements As New List(Of String)

         ' create sql text
         Dim strSql As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"

         For Each spParam As SqlParameter In aspParams
            ' The parameter name does two jobs: without its '@' it becomes the column name, and
            ' with it, the placeholder. For example, "@Title" gives "[Title] = @Title". Trim("@"c)
            ' strips '@' from both ends, so "@HQID@" would also give [HQID].
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If

            'add select parameters
            aWhereStatements.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
         Next

         ' With no parameters there is no WHERE clause, so every row of DORREZO_Dimension is loaded.
         If aWhereStatements.Count > 0 Then
            strSql &= " WHERE " & Join(aWhereStatements.ToArray, " AND ")
         End If

         ' This check is inside the Try, so the catch below wraps its ApplicationException. The
         ' caller sees "clsDbDORREZO_Dimension.GetDataSet: Error retrieving data ... Invalid order by
         ' clause: x", with the original as InnerException.
         If Not IsValidOrderBy(strOrderBy) Then
            Throw New ApplicationException("Invalid order by clause: " & strOrderBy)
         End If

         ' strOrderBy goes into the SQL text as is, not as a parameter. That is why it has to pass
         ' IsValidOrderBy first.
         strSql &= " ORDER BY " & strOrderBy

         ' create new sql connection
         Using scConnection As New SqlConnection(Settings.RmsConnectionString)

            ' open the connection
            scConnection.Open()

            ' create sql command object
            Using scCommand As New SqlCommand(strSql, scConnection)

               ' set table command timeout -  15 seconds
               scCommand.CommandTimeout = 15

               ' The caller's own SqlParameter objects join this command's collection. They cannot
               ' be added to another command afterwards unless they are first removed from this
               ' one.
               scCommand.Parameters.AddRange(aspParams)

               ' create sql data adapter
               Using sdaAdapter As New SqlDataAdapter(scCommand)
                  ' The table name passed to Fill matches the typed table in clsDsDORREZO_Dimension.
                  ' Rows go into that table rather than into a new one named "Table".
                  dsReturn = New clsDsDORREZO_Dimension()

                  ' fill table
                  sdaAdapter.Fill(dsReturn, "DORREZO_Dimension")
               End Using

            End Using

            ' close connectio
            scConnection.Close()

         End Using

      Catch threadEx As Threading.ThreadAbortException
         ' ThreadAbortException is rethrown unwrapped. Every other failure, including the
         ' validation errors thrown above, is wrapped by the next catch.
         Throw

      Catch ex As Exception
         ' The original exception is kept as InnerException, and only its message is copied into
         ' the new text.
         Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataSet: Error retrieving data from table ""DORREZO_Dimension"": " & ex.Message, ex)

      End Try

      ' On a normal return this is never Nothing, because failures throw. A set with zero rows
      ' means nothing matched.
      Return dsReturn
   End Function

   ''' <summary>
   ''' Loads a dataset from the DORREZO_Dimension table.
   ''' </summary>
   ''' <param name="aspParams">Column values to filter on (ANDed)</param>
   ''' <returns>DataSet with DORREZO_Dimension table filled.</returns>
   Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Dimension

      Dim dsReturn As clsDsDORREZO_Dimension = Nothing

      Try

         ' load individual list of where clause elements
         Dim aWhereStatements As New List(Of String)

         ' create sql text
         Dim strSql As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"

         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If

            ' Only a String value is matched with LIKE, and the caller supplies any wildcards. For
            ' example, @Title = "Sal%" matches titles starting with "Sal". Without wildcards it
            ' acts as an exact match, but % and _ in the value still act as wildcards. A Nothing
            ' or DBNull value is not a String, so it takes the equality branch.
            If TypeOf (spParam.Value) Is String Then
               'add select parameters
               aWhereStatements.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
               'add select parameters
               aWhereStatements.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
         Next

         ' With no parameters there is no WHERE clause, so every row is loaded.
         If aWhereStatements.Count > 0 Then
            strSql &= " WHERE " & Join(aWhereStatements.ToArray, " AND ")
         End If

         ' create new sql connection
         Using scConnection As New SqlConnection(Settings.RmsConnectionString)

            ' open the connection
            scConnection.Open()

            ' create sql command object
            Using scCommand As New SqlCommand(strSql, scConnection)

               ' set table command timeout -  15 seconds
               scCommand.CommandTimeout = 15

               scCommand.Parameters.AddRange(aspParams)

               ' create sql data adapter
               Using sdaAdapter As New SqlDataAdapter(scCommand)
                  dsReturn = New clsDsDORREZO_Dimension()

                  ' fill table
                  sdaAdapter.Fill(dsReturn, "DORREZO_Dimension")
               End Using

            End Using

            ' close connectio
            scConnection.Close()

         End Using

      Catch threadEx As Threading.ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataSet: Error retrieving data from table ""DORREZO_Dimension"": " & ex.Message, ex)

      End Try

      Return dsReturn
   End Function

   ''' <summary>
   ''' Loads a dataset from the DORREZO_Dimension table.
   ''' </summary>
   ''' <param name="strOrderBy">Column to order the returned dataset by.</param>
   ''' <param name="aspParams">Column values to filter on (ANDed)</param>
   ''' <returns>DataSet with DORREZO_Dimension table filled.</returns>
   Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Dimension

      Dim dsReturn As clsDsDORREZO_Dimension = Nothing

      Try

         ' load individual list of where clause elements
         Dim aWhereStatements As New List(Of String)

         ' create sql text
         Dim strSql As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"

         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If

            ' Same rule as GetDataSetLike: String values use LIKE with caller-supplied wildcards,
            ' and everything else uses equality.
            If TypeOf (spParam.Value) Is String Then
               'add select parameters
               aWhereStatements.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
               'add select parameters
               aWhereStatements.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If

         Next

         If aWhereStatements.Count > 0 Then
            strSql &= " WHERE " & Join(aWhereStatements.ToArray, " AND ")
         End If

         ' Validation comes after the WHERE clause is built but before any connection is opened. A
         ' bad clause therefore costs no database round trip.
         If Not IsValidOrderBy(strOrderBy) Then
            Throw New ApplicationException("Invalid order by clause: " & strOrderBy)
         End If

         strSql &= " ORDER BY " & strOrderBy

         ' create new sql connection
         Using scConnection As New SqlConnection(Settings.RmsConnectionString)

            ' open the connection
            scConnection.Open()

            ' create sql command object
            Using scCommand As New SqlCommand(strSql, scConnection)

               ' set table command timeout -  15 seconds
               scCommand.CommandTimeout = 15

               scCommand.Parameters.AddRange(aspParams)

               ' create sql data adapter
               Using sdaAdapter As New SqlDataAdapter(scCommand)
                  dsReturn = New clsDsDORREZO_Dimension()

                  ' fill table
                  sdaAdapter.Fill(dsReturn, "DORREZO_Dimension")
               End Using

            End Using

            ' close connectio
            scConnection.Close()

         End Using

      Catch threadEx As Threading.ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataSet: Error retrieving data from table ""DORREZO_Dimension"": " & ex.Message, ex)

      End Try

      Return dsReturn
   End Function

   ''' <summary>
   ''' Loads a dataset from the DORREZO_Dimension table.
   ''' </summary>
   ''' <param name="intID">[ID]</param>
   ''' <returns>DataSet with DORREZO_Dimension table filled.</returns>
   Friend Shared Function GetDataSet( _
         ByVal intID As Integer) As _
         clsDsDORREZO_Dimension

      Dim dsReturn As clsDsDORREZO_Dimension = Nothing

      Try


         ' create sql text
         Dim strSql As String
         ' The ID is always sent as a parameter, never as text. An ID with no row gives a data set
         ' whose table is empty, not Nothing.
         strSql = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension] WHERE [ID] = @ID"

         ' create new sql connection
         Using scConnection As New SqlConnection(Settings.RmsConnectionString)

            ' open the connection
            scConnection.Open()

            ' create sql command object
            Using scCommand As New SqlCommand(strSql, scConnection)

               ' set table command timeout -  15 seconds
               scCommand.CommandTimeout = 15

               ' add commabd parameters.
               scCommand.Parameters.AddWithValue("@ID", intID)

               ' create sql data adapter
               Using sdaAdapter As New SqlDataAdapter(scCommand)
                  dsReturn = New clsDsDORREZO_Dimension()

                  ' fill table
                  sdaAdapter.Fill(dsReturn, "DORREZO_Dimension")
               End Using

            End Using

            ' close connectio
            scConnection.Close()

         End Using

      Catch threadEx As Threading.ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataSet: Error retrieving data from table ""DORREZO_Dimension"": " & ex.Message, ex)

      End Try

      Return dsReturn
   End Function

   ''' <summary>
   ''' Loads a dataset from the DORREZO_Dimension table.
   ''' </summary>
   ''' <param name="strOrderBy">Column to order the returned dataset by.</param>
   ''' <param name="intID">[ID]</param>
   ''' <returns>DataSet with DORREZO_Dimension table filled.</returns>
   Friend Shared Function GetDataSetSort( _
         ByVal strOrderBy As String, _
         ByVal intID As Integer) As _
         clsDsDORREZO_Dimension

      Dim dsReturn As clsDsDORREZO_Dimension = Nothing

      Try

         ' Validated before the SQL is built and before connecting. A bad clause throws, wrapped
         ' by the catch below, without touching the database.
         If Not IsValidOrderBy(strOrderBy) Then
            Throw New ApplicationException("Invalid order by clause: " & strOrderBy)
         End If

         ' create sql text
         Dim strSql As String
         ' Filtering on [ID] normally yields at most one row, so the ORDER BY only matters if IDs
         ' repeat.
         strSql = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension] WHERE [ID] = @ID ORDER BY " & strOrderBy

         ' create new sql connection
         Using scConnection As New SqlConnection(Settings.RmsConnectionString)

            ' open the connection
            scConnection.Open()

            ' create sql command object
            Using scCommand As New SqlCommand(strSql, scConnection)

               ' set table command timeout -  15 seconds
               scCommand.CommandTimeout = 15

               ' add commabd parameters.
               scCommand.Parameters.AddWithValue("@ID", intID)

               ' create sql data adapter
               Using sdaAdapter As New SqlDataAdapter(scCommand)
                  dsReturn = New clsDsDORREZO_Dimension()

                  ' fill table
                  sdaAdapter.Fill(dsReturn, "DORREZO_Dimension")
               End Using

            End Using

            ' close connectio
            scConnection.Close()

         End Using

      Catch threadEx As Threading.ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataSet: Error retrieving data from table ""DORREZO_Dimension"": " & ex.Message, ex)

      End Try

      Return dsReturn
   End Function

   ''' <summary>
   ''' Loads a record from the the [DORREZO_Dimension] table.
   ''' </summary>
   ''' <param name="intID">[ID]</param>
   ''' <returns>DataSet with DORREZO_Dimension table filled.</returns>
   Friend Shared Function GetRecord( _
         ByVal intID As Integer) As _
         clsDsDORREZO_Dimension

      Dim dsReturn As clsDsDORREZO_Dimension = Nothing

      Try


         ' create an sql string
         Dim strSql As String
         ' Same query as GetDataSet(intID). The result is still a whole data set, and the caller
         ' reads its first row, if any.
         strSql = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension] WHERE [ID] = @ID"

         ' create new sql connection
         Using scConnection As New SqlConnection(Settings.RmsConnectionString)

            ' open the connection
            scConnection.Open()

            ' create sql command object
            Using scCommand As New SqlCommand(strSql, scConnection)

               ' set table command timeout -  15 seconds
               scCommand.CommandTimeout = 15

               ' add commabd parameters.
               scCommand.Parameters.AddWithValue("@ID", intID)

               ' create sql data adapter
               Using sdaAdapter As New SqlDataAdapter(scCommand)
                  dsReturn = New clsDsDORREZO_Dimension()

                  ' fill table
                  sdaAdapter.Fill(dsReturn, "DORREZO_Dimension")
               End Using

            End Using

            ' close connectio
            scConnection.Close()

         End Using

      Catch threadEx As Threading.ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbDORREZO_Dimension.GetRecord: Error retrieving data from table ""DORREZO_Dimension"": " & ex.Message, ex)

      End Try

      Return dsReturn
   End Function

   ''' <summary>
   ''' Loads a dataset from the DORREZO_Dimension table.
   ''' </summary>
   ''' <param name="aspParams">Column values to filter on (ANDed)</param>
   ''' <returns>DataSet with DORREZO_Dimension table filled.</returns>
   Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Dimension

      Dim dsReturn As clsDsDORREZO_Dimension = Nothing

      Try

         ' load individual list of where clause elements
         Dim aWhereStatements As New List(Of String)

         ' create sql text
         Dim strSql As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"

         ' Same equality rule as GetDataSetSort. Every value, string or not, is matched with "=".
         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If

            'add select parameters
            aWhereStatements.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
         Next

         If aWhereStatements.Count > 0 Then
            strSql &= " WHERE " & Join(aWhereStatements.ToArray, " AND ")
         End If

         ' create new sql connection
         Using scConnection As New SqlConnection(Settings.RmsConnectionString)

            ' open the connection
            scConnection.Open()

            ' create sql command object
            Using scCommand As New SqlCommand(strSql, scConnection)

               ' set table command timeout -  15 seconds
               scCommand.CommandTimeout = 15

               scCommand.Parameters.AddRange(aspParams)

               ' create sql data adapter
               Using sdaAdapter As New SqlDataAdapter(scCommand)
                  dsReturn = New clsDsDORREZO_Dimension()

                  ' fill table
                  sdaAdapter.Fill(dsReturn, "DORREZO_Dimension")
               End Using

            End Using

            ' close connectio
            scConnection.Close()

         End Using

      Catch threadEx As Threading.ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbDORREZO_Dimension.GetRecord: Error retrieving data from table ""DORREZO_Dimension"": " & ex.Message, ex)

      End Try

      Return dsReturn
   End Function

   ''' <summary>
   ''' Loads a dataset from the DORREZO_Dimension table.
   ''' </summary>
   ''' <param name="aspParams">Column values to filter on (ANDed)</param>
   ''' <returns>DataSet with DORREZO_Dimension table filled.</returns>
   Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Dimension

      Dim dsReturn As clsDsDORREZO_Dimension = Nothing

      Try

         ' load individual list of where clause elements
         Dim aWhereStatements As New List(Of String)

         ' create sql text
         Dim strSql As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"

         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If

            ' Same rule as GetDataSetLike: String values use LIKE, and Nothing, DBNull and
            ' non-string values use equality.
            If TypeOf (spParam.Value) Is String Then
               'add select parameters
               aWhereStatements.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
               'add select parameters
               aWhereStatements.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
         Next

         If aWhereStatements.Count > 0 Then
            strSql &= " WHERE " & Join(aWhereStatements.ToArray, " AND ")
         End If

         ' create new sql connection
         Using scConnection As New SqlConnection(Settings.RmsConnectionString)

            ' open the connection
            scConnection.Open()

            ' create sql command object
            Using scCommand As New SqlCommand(strSql, scConnection)

               ' set table command timeout -  15 seconds
               scCommand.CommandTimeout = 15

               scCommand.Parameters.AddRange(aspParams)

               ' create sql data adapter
               Using sdaAdapter As New SqlDataAdapter(scCommand)
                  dsReturn = New clsDsDORREZO_Dimension()

                  ' fill table
                  sdaAdapter.Fill(dsReturn, "DORREZO_Dimension")
               End Using

            End Using

            ' close connectio
            scConnection.Close()

         End Using

      Catch threadEx As Threading.ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbDORREZO_Dimension.GetRecord: Error retrieving data from table ""DORREZO_Dimension"": " & ex.Message, ex)

      End Try

      Return dsReturn
   End Function

   ''' <summary>
   ''' Loads a datarow from the DORREZO_Dimension table.
   ''' </summary>
   ''' <returns>First datarow of the DORREZO_Dimension table, or Nothing if there is none.</returns>
   Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrDORREZO_Dimension

      ' The caller owns scConnection, and it is not disposed here. Fill opens a closed connection
      ' and closes it again afterwards. A connection that was already open is left open.
      Dim drReturn As clsDrDORREZO_Dimension = Nothing

      Try
         ' create a sql string
         Dim strSql As String
         ' There is no WHERE or ORDER BY. The "first" row is whichever one SQL Server returns
         ' first, and that order is not fixed.
         strSql = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"

         ' create sql command object.
         Using scCommand As New SqlCommand(strSql, scConnection)

            ' set table command timeout -  15 seconds
            scCommand.CommandTimeout = 15

            ' create sql data adapter.
            Using sdaAdapter As New SqlDataAdapter(scCommand)
               ' Filling the typed clsDtDORREZO_Dimension, rather than a plain DataTable, is what lets
               ' Rows(0) be cast to clsDrDORREZO_Dimension below.
               Using dtDataTable As New clsDtDORREZO_Dimension()
                  ' fill table.  Note that I have specified the table 
                  ' to fill to circumvent an issue with calling fill with
                  ' a table that has no rows.
                  sdaAdapter.Fill(dtDataTable)

                  ' check to make sure the record exists
                  If dtDataTable.Rows.Count > 0 Then
                     ' get our datarow
                     drReturn = DirectCast(dtDataTable.Rows(0), clsDrDORREZO_Dimension)
                  End If
               End Using
            End Using
         End Using

      Catch threadEx As Threading.ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataRow: Error retrieving data from table ""DORREZO_Dimension"": " & ex.Message, ex)

      End Try

      Return drReturn
   End Function

   ''' <summary>
   ''' Loads a datarow from the DORREZO_Dimension table.
   ''' </summary>
   ''' <returns>First matching datarow, or Nothing if there is none.</returns>
   ''' <remarks>Values of string type will be filtered by equality. To filter using LIKE, use GetDataRowLike().</remarks>
   Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrDORREZO_Dimension

      Dim drReturn As clsDrDORREZO_Dimension = Nothing

      Try
         ' load individual list of where clause elements
         Dim aWhereStatements As New List(Of String)

         ' create sql text
         Dim strSql As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"

         ' Same equality rule as GetDataSetSort. Only the first matching row is kept. With no
         ' ORDER BY, which one that is among several matches is not fixed.
         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If

            'add select parameters
            aWhereStatements.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
         Next

         If aWhereStatements.Count > 0 Then
            strSql &= " WHERE " & Join(aWhereStatements.ToArray, " AND ")
         End If

         ' create sql command object.
         Using scCommand As New SqlCommand(strSql, scConnection)

            ' set table command timeout -  15 seconds
            scCommand.CommandTimeout = 15

            ' As in the data set versions, the caller's parameters stay attached to this command.
            scCommand.Parameters.AddRange(aspParams)

            ' create sql data adapter.
            Using sdaAdapter As New SqlDataAdapter(scCommand)
               ' The typed table makes the DirectCast below valid. If no row matches, drReturn
               ' stays Nothing.
               Using dtDataTable As New clsDtDORREZO_Dimension()
                  ' fill table.  Note that I have specified the table 
                  ' to fill to circumvent an issue with calling fill with
                  ' a table that has no rows.
                  sdaAdapter.Fill(dtDataTable)

                  ' check to make sure the record exists
                  If dtDataTable.Rows.Count > 0 Then
                     ' get our datarow
                     drReturn = DirectCast(dtDataTable.Rows(0), clsDrDORREZO_Dimension)
                  End If
               End Using
            End Using
         End Using

      Catch threadEx As Threading.ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataRow: Error retrieving data from table ""DORREZO_Dimension"": " & ex.Message, ex)

      End Try

      Return drReturn
   End Function

   ''' <summary>
   ''' Loads a datarow from the DORREZO_Dimension table.
   ''' </summary>
   ''' <returns>First matching datarow, or Nothing if there is none.</returns>
   ''' <remarks>Values of string type will be filtered using LIKE. To filter by equality, use GetDataRow().</remarks>
   Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrDORREZO_Dimension

      Dim drReturn As clsDrDORREZO_Dimension = Nothing

      Try
         ' load individual list of where clause elements
         Dim aWhereStatements As New List(Of String)

         ' create sql text
         Dim strSql As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"

         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If

            ' Same rule as GetDataSetLike, but only the first matching row is returned.
            If TypeOf (spParam.Value) Is String Then
               'add select parameters
               aWhereStatements.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
               'add select parameters
               aWhereStatements.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If

         Next

         If aWhereStatements.Count > 0 Then
            strSql &= " WHERE " & Join(aWhereStatements.ToArray, " AND ")
         End If

         ' create sql command object.
         Using scCommand As New SqlCommand(strSql, scConnection)

            ' set table command timeout -  15 seconds
            scCommand.CommandTimeout = 15

            scCommand.Parameters.AddRange(aspParams)

            ' create sql data adapter.
            Using sdaAdapter As New SqlDataAdapter(scCommand)
               Using dtDataTable As New clsDtDORREZO_Dimension()
                  ' fill table.  Note that I have specified the table 
                  ' to fill to circumvent an issue with calling fill with
                  ' a table that has no rows.
                  sdaAdapter.Fill(dtDataTable)

                  ' check to make sure the record exists
                  If dtDataTable.Rows.Count > 0 Then
                     ' get our datarow
                     drReturn = DirectCast(dtDataTable.Rows(0), clsDrDORREZO_Dimension)
                  End If
               End Using
            End Using
         End Using

      Catch threadEx As Threading.ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataRow: Error retrieving data from table ""DORREZO_Dimension"": " & ex.Message, ex)

      End Try

      Return drReturn
   End Function

   ''' <summary>
   ''' Loads a datarow from the DORREZO_Dimension table.
   ''' </summary>
   ''' <param name="intID">[ID]</param>
   ''' <returns>Matching datarow, or Nothing if there is none.</returns>
   Friend Shared Function GetDataRow( _
         ByVal scConnection As SqlConnection, _
         ByVal intID As Integer) As clsDrDORREZO_Dimension


      ' Nothing is returned when no row has this ID, so callers must check before using the row.
      Dim drReturn As clsDrDORREZO_Dimension = Nothing

      Try
         ' create a sql string
         Dim strSql As String
         ' The ID is passed as a parameter, and the caller's connection is used as is, with no
         ' opening or closing here.
         strSql = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension] WHERE [ID] = @ID"

         ' create sql command object.
         Using scCommand As New SqlCommand(strSql, scConnection)

            ' set table command timeout -  15 seconds
            scCommand.CommandTimeout = 15

            ' add commabd parameters.
            scCommand.Parameters.AddWithValue("@ID", intID)

            ' create sql data adapter.
            Using sdaAdapter As New SqlDataAdapter(scCommand)
               Using dtDataTable As New clsDtDORREZO_Dimension()
                  ' fill table.  Note that I have specified the table 
                  ' to fill to circumvent an issue with calling fill with
                  ' a table that has no rows.
                  sdaAdapter.Fill(dtDataTable)

                  ' check to make sure the record exists
                  If dtDataTable.Rows.Count > 0 Then
                     ' get our datarow
                     drReturn = DirectCast(dtDataTable.Rows(0), clsDrDORREZO_Dimension)
                  End If
               End Using
            End Using

         End Using

      Catch threadEx As Threading.ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataRow: Error retrieving data from table ""DORREZO_Dimension"": " & ex.Message, ex)

      End Try

      Return drReturn
   End Function

End Class
