Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Partial Friend NotInheritable Class clsDbUserTopic

#Region "Table Data Retrieval Functions"

    ''' <summary>
    ''' Retrieves data from table "UserTopic" into a UserTopicDataRow instance, loaded from
    '''   records matching the specified LIKEs.
    ''' </summary>
    ''' <param name="aspParams">Array of SqlParameters; all must have ParameterName populated
    '''   starting with "@" and equated to table field names; Value is used to build a SELECT
    '''   SQL LIKE clause.</param>
    ''' <remarks>Example:
    '''   <pre>
    '''     ' Retrieve all user topics matching ContextID of 1001
    '''     ' and a Title containing the phrase 'Courses'.
    '''     Dim drUserTopic as UserTopicDataRow
    '''     drUserTopic = clsDbUserTopic.GetDataRowLike(
    '''       New SqlParameter("@ContextID", 1001),
    '''       New SqlParameter("@Title", "%Courses%"))
    '''   </pre></remarks>

    Friend Overloads Shared Function GetDataRowLike( _
      ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDbUserTopic.clsDrUserTopic

      ' This stays Nothing when no row matches. When several rows match, only the first is
      ' returned and the rest are dropped.
      Dim drUserTopic As clsDbUserTopic.clsDrUserTopic = Nothing

      ' The ThreadAbortException catch must stay ahead of the general catch. Otherwise an abort
      ' would be wrapped as ApplicationException like any other error.
      Try

        Dim alstSqlParts As New List(Of String)

        ' With an empty parameter array no WHERE clause is added, so the first row of the whole
        ' table is returned.
        Dim strSql As String = _
          "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"

        'build WHERE clause if there were params passed to this function
        ' and append to SQL String
        For Each param As SqlParameter In aspParams
          ' The column name is taken from the parameter name itself. Trim strips "@" from both
          ' ends, so "@ContextID" becomes the filter "[ContextID] = @ContextID". A name without
          ' the leading "@" would not match its own placeholder, so it is rejected here.
          If Not param.ParameterName.StartsWith("@") Then
            Throw New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & param.ParameterName)
          End If

          'determine whether we are looking for a match on a string search or an exact value
          If TypeOf param.Value Is String Then
            ' String values are compared with LIKE, so "%" and "_" in the value act as wildcards.
            ' For example "%Courses%" matches any Title containing Courses.
            alstSqlParts.Add( _
              "[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
          Else
            ' Every non-string value uses "=", and that includes a Value of Nothing or DBNull.
            alstSqlParts.Add( _
              "[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
          End If

        Next

        'sew the where clause together and add to SQL string
        If alstSqlParts.Count > 0 Then strSql &= _
                  " WHERE " & Join(alstSqlParts.ToArray, " AND ")

        'create and open the connection object
        Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
          cn.Open()

          'define the command object, which is disposable
          Using cmd As New SqlCommand(strSql, cn)
            ' The timeout is 15 seconds. A slower query fails and reaches the caller wrapped as
            ' ApplicationException. The caller's SqlParameter objects are added to this command
            ' next, and a SqlParameter can belong to only one collection. Each call therefore
            ' needs new instances rather than ones already used in an earlier call.
            cmd.CommandTimeout = 15

            'add any parameters used in where clause
            cmd.Parameters.AddRange(aspParams)

            'create disposable DataAdapter
            Using da As New SqlDataAdapter(cmd)

              'create the strongly typed DataTable, which is disposable
              Using dt As New clsDbUserTopic.clsDtUserTopic

                'fill the DataTable from the database
                da.Fill(dt)

                'if there is a record, copy the first into a single instance
                If dt.Rows.Count > 0 Then drUserTopic = dt.Rows(0)

              End Using
            End Using
          End Using

          cn.Close()
        End Using

      Catch ExThread As Threading.ThreadAbortException

        'do not handle, allow ThreadAbortException to occur

        Throw
      Catch ex As Exception

        ' Any other failure is rethrown as ApplicationException with the original kept as
        ' InnerException. This covers a refused connection, a timeout, an unknown column or a bad
        ' parameter name.
        Throw New ApplicationException( _
          "clsDbUserTopic.GetDataRow: Error retrieving data from table ""UserTopic"": " & ex.Message, ex)
      End Try

      'return the single instance in a database format, if we found it
      Return drUserTopic

    End Function
    ''' <summary>
    ''' Retrieves data from table "UserTopic" into a UserTopicDataRow instance, loaded from
    '''   records matching the specified filter.
    ''' </summary>
    ''' <param name="intID">Type: System.Int32. If nothing is found, a null 
    '''   row is returned (Nothing in Visual Basic)</param>
    ''' <remarks>Example:
    '''   <pre>
    '''     ' Retrieve a user topic with ID of 1001
    '''     Dim drUserTopic As UserTopicDataRow = _
    '''       clsDbUserTopic.GetDataRow(1001)
    '''   </pre></remarks>
    Friend Shared Function GetDataRow( _
      ByVal intID As Int32 _
    ) As clsDbUserTopic.clsDrUserTopic

      ' This returns Nothing when no topic has this ID, and only the first row if more than one
      ' does.
      Dim drUserTopic As clsDbUserTopic.clsDrUserTopic = Nothing

      Try

        Dim strSql As String = _
          "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]" & _
          " WHERE [ID] = @ID"

        'create and open the connection object
        Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
          cn.Open()

          'define the command object, which is disposable
          Using cmd As New SqlCommand(strSql, cn)
            cmd.CommandTimeout = 15
            ' AddWithValue infers an int parameter type from the Int32 argument.
            cmd.Parameters.AddWithValue("@ID", intID)

            'create disposable DataAdapter
            Using da As New SqlDataAdapter(cmd)

              'create the strongly typed DataTable, which is disposable
              Using dt As New clsDbUserTopic.clsDtUserTopic

                'fill the DataTable from the database
                da.Fill(dt)

                'if there is a record, copy the first into a single instance
                If dt.Rows.Count > 0 Then drUserTopic = dt.Rows(0)

              End Using
            End Using
          End Using

          cn.Close()
        End Using

      Catch ExThread As Threading.ThreadAbortException

        'do not handle, allow ThreadAbortException to occur

        Throw
      Catch ex As Exception

        Throw New ApplicationException( _
          "clsDbUserTopic.GetDataRow: Error retrieving data from table ""UserTopic"": " + ex.Message, ex)
      End Try

      'return the single instance in a database format, if we found it
      Return drUserTopic

    End Function

    ''' <summary>
    ''' Retrieves all data from table "UserTopic" into a UserTopicDataTable instance, 
    '''   sorted arbitrarily.
    ''' </summary>
    Friend Overloads Shared Function GetDataTable( _
    ) As clsDbUserTopic.clsDtUserTopic

      ' dt is assigned only inside the Try. Every failure path throws, so the Return is never
      ' reached with dt unset.
      Dim dt As clsDbUserTopic.clsDtUserTopic

      Try

        Dim strSql As String = _
                "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"

        'create and open the connection object
        Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
          cn.Open()

          'define the command object, which is disposable
          Using cmd As New SqlCommand(strSql, cn)
            cmd.CommandTimeout = 15

            'create disposable DataAdapter
            Using da As New SqlDataAdapter(cmd)

              ' create the strongly typed DataTable and fill it
              dt = New clsDbUserTopic.clsDtUserTopic
              ' With no ORDER BY, row order is whatever SQL Server returns. Callers must not rely
              ' on it.
              da.Fill(dt)

            End Using
          End Using

          cn.Close()
        End Using

      Catch ExThread As Threading.ThreadAbortException

        'do not handle, allow ThreadAbortException to occur

        Throw
      Catch ex As Exception

        Throw New ApplicationException( _
          "clsDbUserTopic.GetDataTable: Error retrieving data from table ""UserTopic"": " + ex.Message, ex)
      End Try

      Return dt

    End Function

    ''' <summary>
    ''' Retrieves all data from table "UserTopic" into a UserTopicDataTable instance, 
    '''   sorted by the specified ORDER BY clause.
    ''' </summary>
    Friend Overloads Shared Function GetDataTableSort( _
      ByVal strOrderBy As String _
    ) As clsDbUserTopic.clsDtUserTopic

      Dim dt As clsDbUserTopic.clsDtUserTopic

      Try

        ' CheckOrderBy runs inside the Try. A rejected sort order therefore reaches the caller
        ' wrapped a second time by the general catch, with "Invalid sort order" inside the
        ' message.
        CheckOrderBy(strOrderBy)

        ' The sort text is spliced into the SQL rather than passed as a parameter, because ORDER
        ' BY column names cannot be parameters. CheckOrderBy is the only check applied to this
        ' text.
        Dim strSql As String = _
                "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]" & _
                " ORDER BY " & strOrderBy

        'create and open the connection object
        Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
          cn.Open()

          'define the command object, which is disposable
          Using cmd As New SqlCommand(strSql, cn)
            cmd.CommandTimeout = 15

            'create disposable DataAdapter
            Using da As New SqlDataAdapter(cmd)

              ' create the strongly typed DataTable and fill it
              dt = New clsDbUserTopic.clsDtUserTopic
              da.Fill(dt)

            End Using
          End Using

          cn.Close()
        End Using

      Catch ExThread As Threading.ThreadAbortException

        'do not handle, allow ThreadAbortException to occur

        Throw
      Catch ex As Exception

        Throw New ApplicationException( _
          "clsDbUserTopic.GetDataTable: Error retrieving data from table ""UserTopic"": " + ex.Message, ex)
      End Try

      Return dt

    End Function

    ''' <summary>
    ''' Retrieves data from table "UserTopic" into a UserTopicDataTable instance, loaded from
    '''   records exactly matching the specified parameters.
    ''' </summary>
    ''' <param name="aspParams">Array of SqlParameters; all must have ParameterName populated
    '''   starting with "@" and equated to table field names.</param>
    Friend Overloads Shared Function GetDataTable( _
      ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDbUserTopic.clsDtUserTopic

      Dim dt As clsDbUserTopic.clsDtUserTopic

      Try

        Dim alstSqlParts As New List(Of String)

        ' Unlike the Like overloads, every value here is compared with "=", strings included. A
        ' value of "%Courses%" only matches a Title that is literally "%Courses%".
        Dim strSql As String = _
          "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"

        'build WHERE clause if there were params passed to this function
        ' and append to SQL String
        For Each param As SqlParameter In aspParams
          ' The "@" prefix is required because the same name serves both as the placeholder and,
          ' once trimmed, as the bracketed column name.
          If Not param.ParameterName.StartsWith("@") Then
            Throw New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & param.ParameterName)
          End If

          ' Several parameters are joined with AND, so a row must match all of them. An empty
          ' array adds no WHERE clause and returns every row.
          alstSqlParts.Add( _
            "[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)

        Next

        'sew the where clause together and add to SQL string
        If alstSqlParts.Count > 0 Then strSql &= _
                  " WHERE " & Join(alstSqlParts.ToArray, " AND ")

        'create and open the connection object
        Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
          cn.Open()

          'define the command object, which is disposable
          Using cmd As New SqlCommand(strSql, cn)
            cmd.CommandTimeout = 15

            'add any parameters used in where clause
            cmd.Parameters.AddRange(aspParams)

            'create disposable DataAdapter
            Using da As New SqlDataAdapter(cmd)

              ' create the strongly typed DataTable and fill it
              dt = New clsDbUserTopic.clsDtUserTopic
              da.Fill(dt)

            End Using
          End Using

          cn.Close()
        End Using

      Catch ExThread As Threading.ThreadAbortException

        'do not handle, allow ThreadAbortException to occur

        Throw
      Catch ex As Exception

        Throw New ApplicationException( _
          "clsDbUserTopic.GetDataTable: Error retrieving data from table ""UserTopic"": " + ex.Message, ex)
      End Try

      Return dt

    End Function

    ''' <summary>
    ''' Retrieves data from table "UserTopic" into a UserTopicDataTable instance, loaded from
    '''   records exactly matching the specified parameters and sorted by the specified
    '''   ORDER BY clause.
    ''' </summary>
    Friend Overloads Shared Function GetDataTableSort( _
      ByVal strOrderBy As String, _
      ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDbUserTopic.clsDtUserTopic

      Dim dt As clsDbUserTopic.clsDtUserTopic

      Try

        ' The sort order is checked before any SQL is built, so a bad value fails without opening
        ' a connection.
        CheckOrderBy(strOrderBy)

        Dim alstSqlParts As New List(Of String)

        Dim strSql As String = _
          "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"

        'build WHERE clause if there were params passed to this function
        ' and append to SQL String
        For Each param As SqlParameter In aspParams
          If Not param.ParameterName.StartsWith("@") Then
            Throw New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & param.ParameterName)
          End If

          ' String values use "=" here too, so wildcards are not expanded.
          alstSqlParts.Add( _
            "[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)

        Next

        'sew the where clause together and add to SQL string
        If alstSqlParts.Count > 0 Then strSql &= _
                  " WHERE " & Join(alstSqlParts.ToArray, " AND ")

        'append the sort order
        strSql &= " ORDER BY " & strOrderBy

        'create and open the connection object
        Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
          cn.Open()

          'define the command object, which is disposable
          Using cmd As New SqlCommand(strSql, cn)
            cmd.CommandTimeout = 15

            'add any parameters used in where clause
            cmd.Parameters.AddRange(aspParams)

            'create disposable DataAdapter
            Using da As New SqlDataAdapter(cmd)

              ' create the strongly typed DataTable and fill it
              dt = New clsDbUserTopic.clsDtUserTopic
              da.Fill(dt)

            End Using
          End Using

          cn.Close()
        End Using

      Catch ExThread As Threading.ThreadAbortException

        'do not handle, allow ThreadAbortException to occur

        Throw
      Catch ex As Exception

        Throw New ApplicationException( _
          "clsDbUserTopic.GetDataTable: Error retrieving data from table ""UserTopic"": " + ex.Message, ex)
      End Try

      Return dt

    End Function

    ''' <summary>
    ''' Retrieves data from table "UserTopic" into a UserTopicDataTable instance, loaded from
    '''   records matching the specified LIKEs (string values) or exact values (other types).
    ''' </summary>
    Friend Overloads Shared Function GetDataTableLike( _
      ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDbUserTopic.clsDtUserTopic

      Dim dt As clsDbUserTopic.clsDtUserTopic

      Try

        Dim alstSqlParts As New List(Of String)

        Dim strSql As String = _
          "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"

        'build WHERE clause if there were params passed to this function
        ' and append to SQL String
        For Each param As SqlParameter In aspParams
          If Not param.ParameterName.StartsWith("@") Then
            Throw New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & param.ParameterName)
          End If

          'determine whether we are looking for a match on a string search or an exact value
          If TypeOf param.Value Is String Then
            ' A string value becomes a LIKE pattern. "_" matches any single character and "%"
            ' matches any run of characters, so values meant literally need those characters
            ' escaped by the caller.
            alstSqlParts.Add( _
              "[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
          Else
            ' Non-string values, including Nothing or DBNull, fall back to an exact "="
            ' comparison.
            alstSqlParts.Add( _
              "[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
          End If

        Next

        'sew the where clause together and add to SQL string
        If alstSqlParts.Count > 0 Then strSql &= _
                  " WHERE " & Join(alstSqlParts.ToArray, " AND ")

        'create and open the connection object
        Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
          cn.Open()

          'define the command object, which is disposable
          Using cmd As New SqlCommand(strSql, cn)
            cmd.CommandTimeout = 15

            'add any parameters used in where clause
            cmd.Parameters.AddRange(aspParams)

            'create disposable DataAdapter
            Using da As New SqlDataAdapter(cmd)

              ' create the strongly typed DataTable and fill it
              dt = New clsDbUserTopic.clsDtUserTopic
              da.Fill(dt)

            End Using
          End Using

          cn.Close()
        End Using

      Catch ExThread As Threading.ThreadAbortException

        'do not handle, allow ThreadAbortException to occur

        Throw
      Catch ex As Exception

        Throw New ApplicationException( _
          "clsDbUserTopic.GetDataTable: Error retrieving data from table ""UserTopic"": " + ex.Message, ex)
      End Try

      Return dt

    End Function

    ''' <summary>
    ''' Retrieves data from table "UserTopic" into a UserTopicDataTable instance, loaded from
    '''   records matching the specified LIKEs (string values) or exact values (other types),
    '''   sorted by the specified ORDER BY clause.
    ''' </summary>
    Friend Overloads Shared Function GetDataTableLikeSort( _
      ByVal strOrderBy As String, _
      ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDbUserTopic.clsDtUserTopic

      Dim dt As clsDbUserTopic.clsDtUserTopic

      Try

        ' The check runs before the WHERE clause is built, so the parameters are never touched
        ' when the sort order is rejected.
        CheckOrderBy(strOrderBy)

        Dim alstSqlParts As New List(Of String)

        Dim strSql As String = _
          "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"

        'build WHERE clause if there were params passed to this function
        ' and append to SQL String
        For Each param As SqlParameter In aspParams
          If Not param.ParameterName.StartsWith("@") Then
            Throw New ApplicationException( _
              "Parameter name missing leading '@'. Parameter: " & param.ParameterName)
          End If

          'determine whether we are looking for a match on a string search or an exact value
          If TypeOf param.Value Is String Then
            alstSqlParts.Add( _
              "[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
          Else
            ' Mixed parameters are allowed. For example, "@ContextID" = 1001 and "@Title" =
            ' "%Courses%" give "[ContextID] = @ContextID AND [Title] LIKE @Title".
            alstSqlParts.Add( _
              "[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
          End If

        Next

        'sew the where clause together and add to SQL string
        If alstSqlParts.Count > 0 Then strSql &= _
                  " WHERE " & Join(alstSqlParts.ToArray, " AND ")

        'append the sort order
        strSql &= " ORDER BY " & strOrderBy

        'create and open the connection object
        Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
          cn.Open()

          'define the command object, which is disposable
          Using cmd As New SqlCommand(strSql, cn)
            cmd.CommandTimeout = 15

            'add any parameters used in where clause
            cmd.Parameters.AddRange(aspParams)

            'create disposable DataAdapter
            Using da As New SqlDataAdapter(cmd)

              ' create the strongly typed DataTable and fill it
              dt = New clsDbUserTopic.clsDtUserTopic
              da.Fill(dt)

            End Using
          End Using

          cn.Close()
        End Using

      Catch ExThread As Threading.ThreadAbortException

        'do not handle, allow ThreadAbortException to occur

        Throw
      Catch ex As Exception

        Throw New ApplicationException( _
          "clsDbUserTopic.GetDataTable: Error retrieving data from table ""UserTopic"": " + ex.Message, ex)
      End Try

      Return dt

    End Function

    ''' <summary>
    ''' Retrieves data from table "UserTopic" into a UserTopicDataTable instance, loaded from
    '''   records matching the specified ID.
    ''' </summary>
    Friend Overloads Shared Function GetDataTable( _
      ByVal intID As Int32 _
    ) As clsDbUserTopic.clsDtUserTopic

      ' When no row has this ID the result is an empty table, not Nothing, unlike GetDataRow.
      Dim dt As clsDbUserTopic.clsDtUserTopic

      Try

        Dim strSql As String = _
          "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]" & _
          " WHERE [ID] = @ID"

        'create and open the connection object
        Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
          cn.Open()

          'define the command object, which is disposable
          Using cmd As New SqlCommand(strSql, cn)
            cmd.CommandTimeout = 15
            ' The ID is passed as a typed parameter. Only the sort text is spliced into the SQL.
            cmd.Parameters.AddWithValue("@ID", intID)

            'create disposable DataAdapter
            Using da As New SqlDataAdapter(cmd)

              ' create the strongly typed DataTable and fill it
              dt = New clsDbUserTopic.clsDtUserTopic
              da.Fill(dt)

            End Using
          End Using

          cn.Close()
        End Using

      Catch ExThread As Threading.ThreadAbortException

        'do not handle, allow ThreadAbortException to occur

        Throw
      Catch ex As Exception

        Throw New ApplicationException( _
          "clsDbUserTopic.GetDataTable: Error retrieving data from table ""UserTopic"": " + ex.Message, ex)
      End Try

      Return dt

    End Function

    ''' <summary>
    ''' Retrieves data from table "UserTopic" into a UserTopicDataTable instance, loaded from
    '''   records matching the specified ID and sorted by the specified ORDER BY clause.
    ''' </summary>
    Friend Overloads Shared Function GetDataTableSort( _
      ByVal strOrderBy As String, _
      ByVal intID As Int32 _
    ) As clsDbUserTopic.clsDtUserTopic

      Dim dt As clsDbUserTopic.clsDtUserTopic

      Try

        CheckOrderBy(strOrderBy)

        ' The WHERE clause on ID comes before the ORDER BY, as SQL requires.
        Dim strSql As String = _
          "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]" & _
          " WHERE [ID] = @ID ORDER BY " & strOrderBy

        'create and open the connection object
        Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
          cn.Open()

          'define the command object, which is disposable
          Using cmd As New SqlCommand(strSql, cn)
            cmd.CommandTimeout = 15
            cmd.Parameters.AddWithValue("@ID", intID)

            'create disposable DataAdapter
            Using da As New SqlDataAdapter(cmd)

              ' create the strongly typed DataTable and fill it
              dt = New clsDbUserTopic.clsDtUserTopic
              da.Fill(dt)

            End Using
          End Using

          cn.Close()
        End Using

      Catch ExThread As Threading.ThreadAbortException

        'do not handle, allow ThreadAbortException to occur

        Throw
      Catch ex As Exception

        Throw New ApplicationException( _
          "clsDbUserTopic.GetDataTable: Error retrieving data from table ""UserTopic"": " + ex.Message, ex)
      End Try

      Return dt

    End Function

    ''' <summary>
    ''' Retrieves all data from table "UserTopic" into a UserTopicDataSet object, 
    '''   sorted arbitrarily.
    ''' </summary>
    Friend Overloads Shared Function GetDataSet( _
    ) As clsDsUserTopic

      Dim dsUserTopic As clsDsUserTopic

      Try

        Dim strSql As String = _
                "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"

        'create and open the connection object
        Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
          cn.Open()

          'define the command object, which is disposable
          Using cmd As New SqlCommand(strSql, cn)
            cmd.CommandTimeout = 15

            'create disposable DataAdapter
            Using da As New SqlDataAdapter(cmd)

              ' create the strongly typed DataSet and fill it
              dsUserTopic = New clsDsUserTopic
              ' Rows are loaded into the data set's table named "UserTopic". If the data set holds
              ' no table by that name, Fill creates a new one and the typed table stays empty.
              da.Fill(dsUserTopic, "UserTopic")

            End Using
          End Using

          cn.Close()
        End Using

      Catch ExThread As Threading.ThreadAbortException

        'do not handle, allow ThreadAbortException to occur

        Throw
      Catch ex As Exception

        Throw New ApplicationException( _
          "clsDbUserTopic.GetDataSet: Error retrieving data from table ""UserTopic"": " + ex.Message, ex)
      End Try

      Return dsUserTopic

    End Function

    ''' <summary>
    ''' Retrieves all data from table "UserTopic" into a UserTopicDataSet object, 
    '''   sorted by the specified ORDER BY clause.
    ''' </summary>
    Friend Overloads Shared Function GetDataSetSort( _
      ByVal strOrderBy As String _
    ) As clsDsUserTopic

      Dim dsUserTopic As clsDsUserTopic

      Try

        CheckOrderBy(strOrderBy)

        Dim strSql As String = _
                "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]" & _
                " ORDER BY " & strOrderBy

        'create and open the connection object
        Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
          cn.Open()

          'define the command object, which is disposable
          Using cmd As New SqlCommand(strSql, cn)
            cmd.CommandTimeout = 15

            'create disposable DataAdapter
            Using da As New SqlDataAdapter(cmd)

              ' create the strongly typed DataSet and fill it
              dsUserTopic = New clsDsUserTopic
              ' The table name must stay "UserTopic" to match the typed data set, as in
              ' GetDataSet.
              da.Fill(dsUserTopic, "UserTopic")

            End Using
          End Using

          cn.Close()
        End Using

      Catch ExThread As Threading.ThreadAbortException

        'do not handle, allow ThreadAbortException to occur

        Throw
      Catch ex As Exception

        Throw New ApplicationException( _
          "clsDbUserTopic.GetDataSet: Error retrieving data from table ""UserTopic"": " + ex.Message, ex)
      End Try

      Return dsUserTopic

    End Function

    ''' <summary>
    ''' Rejects an ORDER BY clause holding anything but column names, brackets,
    '''   commas, dots and spaces (sort direction words are plain names).
    ''' </summary>
    Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
      ' Only letters, digits, underscores, brackets, whitespace, commas and dots pass. For
      ' example, "[Title] DESC, ID" is accepted, while anything with a semicolon, quote, dash or
      ' parenthesis is rejected. Nothing skips the test, and an empty string passes because the
      ' pattern allows zero characters.
      If strOrderBy IsNot Nothing AndAlso _
        Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
        Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      End If
    End Sub

#End Region

End Class
