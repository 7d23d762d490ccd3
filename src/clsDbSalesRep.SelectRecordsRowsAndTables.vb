Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSalesRep

#Region "Select Methods"

    ''' <summary>
    ''' Unlike the other methods, this one opens its own connection from the configured RMS
    ''' connection string and returns a dataset, not a table. String values are matched with LIKE
    ''' and all others with equality. An empty parameter list adds no WHERE clause and returns every
    ''' row.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsSalesRep

      Try
        ' Initialise our list of WHERE conditions.
        Dim wheres As New List(Of String)

        ' Start with our basic SQL statement.
        Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"

        ' Add the WHERE condition for each of our parameters.
        For Each Param As SqlParameter In aspParams
          ' This check runs inside the Try, so a bad name aborts the whole call before any SQL is
          ' sent and is rethrown wrapped by the general handler.
          If (Not Param.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
          ' A string value is a pattern, so the caller supplies any wildcards: "Jo%" matches names
          ' starting with Jo, while "Jo" with none matches only "Jo". A Nothing or DBNull value
          ' fails this test and is compared with "=", which matches no rows.
          If (TypeOf (Param.Value) Is String) Then
            ' Trim strips '@' from both ends, so "@Name" yields "[Name] LIKE @Name". The parameter
            ' name must therefore also be a SalesRep column name.
            wheres.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
          Else
            wheres.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
          End If
        Next

        ' Add the WHERE clause (if any).
        If (wheres.Count > 0) Then strSQL &= " WHERE " & Join(wheres.ToArray, " AND ")

        ' Create the connection and command objects.
        Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

          ' Connect to the database.
          cn.Open()

          ' AddRange attaches the caller's SqlParameter objects to this command's collection. A
          ' parameter can belong to only one collection, so the same objects cannot be passed to a
          ' second call.
          Using cm As New SqlClient.SqlCommand(strSQL, cn)
            ' Fifteen seconds, half the SqlCommand default of 30. A slower query fails with a
            ' timeout rather than waiting.
            cm.CommandTimeout = 15

            ' Add the parameters.
            cm.Parameters.AddRange(aspParams)

            ' Create our data object.
            Using da As New SqlClient.SqlDataAdapter(cm)

              ' Return our data.
              GetRecordLike = New clsDsSalesRep
              ' Rows go into the dataset's table named "SalesRep". A different name here would
              ' make Fill add a separate table instead.
              da.Fill(GetRecordLike, "SalesRep")
            End Using
          End Using
          cn.Close()
        End Using
      Catch ex As Threading.ThreadAbortException
        ' Trap this exception quietly.
        Throw
      Catch ex As Exception
        ' The ThreadAbortException handler must stay above this one so aborts propagate unwrapped.
        ' Everything else, including the '@' name check and command timeouts, arrives here with
        ' the original exception as InnerException.
        Throw New ApplicationException("clsDbSalesRep.GetRecord: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
      End Try
    End Function

    ''' <summary>
    ''' There is no filter and no ORDER BY, so the row returned is whichever one SQL Server yields
    ''' first, not a defined record. It returns Nothing when the table is empty. Fill opens a closed
    ''' connection and closes it again, and leaves an open one open, so either state is accepted.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrSalesRep

      Try
        ' Initialise our return value.
        GetDataRow = Nothing

        ' The query.
        Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"

        ' Create our command object.
        Using cm As New SqlClient.SqlCommand(strSQL, scConnection)
          cm.CommandTimeout = 15

          ' Create our data object.
          Using da As New SqlClient.SqlDataAdapter(cm)
            ' The DirectCast below succeeds only if this table produces clsDrSalesRep rows.
            ' Otherwise the cast error is wrapped by the general handler.
            Using dt As New clsDtSalesRep

              ' Fill in the data.
              da.Fill(dt)

              ' Make sure we got something.
              If (dt.Rows.Count > 0) Then
                ' Just return the first record.
                GetDataRow = DirectCast(dt.Rows(0), clsDrSalesRep)
              End If
            End Using
          End Using
        End Using
      Catch ex As Threading.ThreadAbortException
        ' Trap this exception quietly.
        Throw
      Catch ex As Exception
        Throw New ApplicationException("clsDbSalesRep.GetDataRow: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
      End Try

    End Function

    ''' <summary>
    ''' Every parameter is compared with "=", even strings, so wildcard characters are matched
    ''' literally. When several rows match, the first one returned is unspecified. An empty
    ''' parameter list behaves like the parameterless overload.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrSalesRep

      Try
        ' Initialise our return value.
        GetDataRow = Nothing

        ' Initialise our list of WHERE conditions.
        Dim wheres As New List(Of String)

        ' Start with our basic SQL statement.
        Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"

        ' Add the WHERE condition for each of our parameters.
        For Each Param As SqlParameter In aspParams
          If (Not Param.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
          ' Unlike the Like variants, there is no string test here. Each condition is "[Column] =
          ' @Column", joined with AND.
          wheres.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
        Next

        ' Add the WHERE clause (if any).
        If (wheres.Count > 0) Then strSQL &= " WHERE " & Join(wheres.ToArray, " AND ")

        ' Create our command object.
        Using cm As New SqlClient.SqlCommand(strSQL, scConnection)
          cm.CommandTimeout = 15

          ' Add the parameters.
          cm.Parameters.AddRange(aspParams)

          Using da As New SqlClient.SqlDataAdapter(cm)
            Using dt As New clsDtSalesRep

              ' Fill in the data.
              da.Fill(dt)

              ' Make sure we got something.
              If (dt.Rows.Count > 0) Then
                ' Just return the first record.
                GetDataRow = DirectCast(dt.Rows(0), clsDrSalesRep)
              End If
            End Using
          End Using
        End Using
      Catch ex As Threading.ThreadAbortException
        ' Trap this exception quietly.
        Throw
      Catch ex As Exception
        Throw New ApplicationException("clsDbSalesRep.GetDataRow: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
      End Try

    End Function

    ''' <summary>
    ''' This is the single-row form of the LIKE search and runs on the caller's connection. String
    ''' values need their own wildcards. It returns Nothing when nothing matches, and an unspecified
    ''' first row when several do.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrSalesRep

      Try
        ' Initialise our return value.
        GetDataRowLike = Nothing

        ' Initialise our list of WHERE conditions.
        Dim wheres As New List(Of String)

        ' Start with our basic SQL statement.
        Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"

        ' Add the WHERE condition for each of our parameters.
        For Each Param As SqlParameter In aspParams
          If (Not Param.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
          If (TypeOf (Param.Value) Is String) Then
            wheres.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
          Else
            wheres.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
          End If
        Next

        ' Add the WHERE clause (if any).
        If (wheres.Count > 0) Then strSQL &= " WHERE " & Join(wheres.ToArray, " AND ")

        ' Create our command object.
        Using cm As New SqlClient.SqlCommand(strSQL, scConnection)
          cm.CommandTimeout = 15

          ' Add the parameters.
          cm.Parameters.AddRange(aspParams)

          Using da As New SqlClient.SqlDataAdapter(cm)
            Using dt As New clsDtSalesRep

              ' Fill in the data.
              da.Fill(dt)

              ' Make sure we got something.
              If (dt.Rows.Count > 0) Then
                ' Just return the first record.
                GetDataRowLike = DirectCast(dt.Rows(0), clsDrSalesRep)
              End If
            End Using
          End Using
        End Using
      Catch ex As Threading.ThreadAbortException
        ' Trap this exception quietly.
        Throw
      Catch ex As Exception
        Throw New ApplicationException("clsDbSalesRep.GetDataRow: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
      End Try

    End Function

    ''' <summary>
    ''' Looks up by ID and returns Nothing when no row has that ID, so callers must test for Nothing
    ''' before use.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDrSalesRep

      Try
        ' Initialise our return value.
        GetDataRow = Nothing

        ' The query.
        Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep] WHERE [ID] = @ID"

        ' Create our command object.
        Using cm As New SqlClient.SqlCommand(strSQL, scConnection)
          cm.CommandTimeout = 15

          ' Add the parameters.
          cm.Parameters.AddWithValue("@ID", intID)

          ' Create our data object.
          Using da As New SqlClient.SqlDataAdapter(cm)
            Using dt As New clsDtSalesRep

              ' Fill in the data.
              da.Fill(dt)

              ' Make sure we got something.
              If (dt.Rows.Count > 0) Then
                ' Just return the first record.
                GetDataRow = DirectCast(dt.Rows(0), clsDrSalesRep)
              End If
            End Using
          End Using
        End Using
      Catch ex As Threading.ThreadAbortException
        ' Trap this exception quietly.
        Throw
      Catch ex As Exception
        Throw New ApplicationException("clsDbSalesRep.GetDataRow: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
      End Try

    End Function

    ''' <summary>
    ''' Returns all SalesRep rows. An empty table yields an empty clsDtSalesRep, never Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtSalesRep

      Try
        ' The query.
        Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"

        ' Create our command object.
        Using cm As New SqlClient.SqlCommand(strSQL, scConnection)
          cm.CommandTimeout = 15

          ' Create our data object.
          Using da As New SqlClient.SqlDataAdapter(cm)

            ' Fill in the data.
            GetDataTable = New clsDtSalesRep
            da.Fill(GetDataTable)
          End Using
        End Using
      Catch ex As Threading.ThreadAbortException
        ' Trap this exception quietly.
        Throw
      Catch ex As Exception
        Throw New ApplicationException("clsDbSalesRep.GetDataTable: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
      End Try

    End Function

    ''' <summary>
    ''' strOrderBy is appended verbatim after ORDER BY, so it must be complete ORDER BY text such as
    ''' "[Name], [ID] DESC". An empty string makes the statement invalid and the call fails.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtSalesRep

      Try
        ' The query.
        Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep] ORDER BY " & strOrderBy

        ' Create our command object.
        Using cm As New SqlClient.SqlCommand(strSQL, scConnection)
          cm.CommandTimeout = 15

          ' Create our data object.
          Using da As New SqlClient.SqlDataAdapter(cm)

            ' Fill in the data.
            GetDataTableSort = New clsDtSalesRep
            da.Fill(GetDataTableSort)
          End Using
        End Using
      Catch ex As Threading.ThreadAbortException
        ' Trap this exception quietly.
        Throw
      Catch ex As Exception
        Throw New ApplicationException("clsDbSalesRep.GetDataTable: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
      End Try

    End Function

    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtSalesRep

      Try
        ' Initialise our list of WHERE conditions.
        Dim wheres As New List(Of String)

        ' Start with our basic SQL statement.
        Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"

        ' Add the WHERE condition for each of our parameters.
        For Each Param As SqlParameter In aspParams
          If (Not Param.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
          wheres.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
        Next

        ' Add the WHERE clause (if any).
        If (wheres.Count > 0) Then strSQL &= " WHERE " & Join(wheres.ToArray, " AND ")

        ' Create our command object.
        Using cm As New SqlClient.SqlCommand(strSQL, scConnection)
          cm.CommandTimeout = 15

          ' Add the parameters.
          cm.Parameters.AddRange(aspParams)

          ' Create our data object.
          Using da As New SqlClient.SqlDataAdapter(cm)

            ' Fill in the data.
            GetDataTable = New clsDtSalesRep
            da.Fill(GetDataTable)
          End Using
        End Using
      Catch ex As Threading.ThreadAbortException
        ' Trap this exception quietly.
        Throw
      Catch ex As Exception
        Throw New ApplicationException("clsDbSalesRep.GetDataTable: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
      End Try

    End Function

    ''' <summary>
    ''' The WHERE clause is built first because ORDER BY must follow it in the statement. Reversing
    ''' these steps produces invalid SQL.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtSalesRep

      Try
        ' Initialise our list of WHERE conditions.
        Dim wheres As New List(Of String)

        ' Start with our basic SQL statement.
        Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"

        ' Add the WHERE condition for each of our parameters.
        For Each Param As SqlParameter In aspParams
          If (Not Param.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
          wheres.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
        Next

        ' Add the WHERE clause (if any).
        If (wheres.Count > 0) Then strSQL &= " WHERE " & Join(wheres.ToArray, " AND ")

        ' Add the ORDER BY clause.
        strSQL &= " ORDER BY " & strOrderBy

        ' Create our command object.
        Using cm As New SqlClient.SqlCommand(strSQL, scConnection)
          cm.CommandTimeout = 15

          ' Add the parameters.
          cm.Parameters.AddRange(aspParams)

          ' Create our data object.
          Using da As New SqlClient.SqlDataAdapter(cm)

            ' Fill in the data.
            GetDataTableSort = New clsDtSalesRep
            da.Fill(GetDataTableSort)
          End Using
        End Using
      Catch ex As Threading.ThreadAbortException
        ' Trap this exception quietly.
        Throw
      Catch ex As Exception
        Throw New ApplicationException("clsDbSalesRep.GetDataTable: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
      End Try

    End Function

    ''' <summary>
    ''' String parameters use LIKE and all others use "=", all joined with AND. It returns an empty
    ''' table when nothing matches.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtSalesRep

      Try
        ' Initialise our list of WHERE conditions.
        Dim wheres As New List(Of String)

        ' Start with our basic SQL statement.
        Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"

        ' Add the WHERE condition for each of our parameters.
        For Each Param As SqlParameter In aspParams
          If (Not Param.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
          If (TypeOf (Param.Value) Is String) Then
            wheres.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
          Else
            wheres.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
          End If
        Next

        ' Add the WHERE clause (if any).
        If (wheres.Count > 0) Then strSQL &= " WHERE " & Join(wheres.ToArray, " AND ")

        ' Create our command object.
        Using cm As New SqlClient.SqlCommand(strSQL, scConnection)
          cm.CommandTimeout = 15

          ' Add the parameters.
          cm.Parameters.AddRange(aspParams)

          ' Create our data object.
          Using da As New SqlClient.SqlDataAdapter(cm)

            ' Fill in the data.
            GetDataTableLike = New clsDtSalesRep
            da.Fill(GetDataTableLike)
          End Using
        End Using
      Catch ex As Threading.ThreadAbortException
        ' Trap this exception quietly.
        Throw
      Catch ex As Exception
        Throw New ApplicationException("clsDbSalesRep.GetDataTable: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
      End Try

    End Function

    ''' <summary>
    ''' Combines the LIKE filtering of GetDataTableLike with an ORDER BY appended after the WHERE
    ''' clause. The same rules for strOrderBy apply as in GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtSalesRep

      Try
        ' Initialise our list of WHERE conditions.
        Dim wheres As New List(Of String)

        ' Start with our basic SQL statement.
        Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep]"

        ' Add the WHERE condition for each of our parameters.
        For Each Param As SqlParameter In aspParams
          If (Not Param.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
          If (TypeOf (Param.Value) Is String) Then
            wheres.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
          Else
            wheres.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
          End If
        Next

        ' Add the WHERE clause (if any).
        If (wheres.Count > 0) Then strSQL &= " WHERE " & Join(wheres.ToArray, " AND ")

        ' Add the ORDER BY clause.
        strSQL &= " ORDER BY " & strOrderBy

        ' Create our command object.
        Using cm As New SqlClient.SqlCommand(strSQL, scConnection)
          cm.CommandTimeout = 15

          ' Add the parameters.
          cm.Parameters.AddRange(aspParams)

          ' Create our data object.
          Using da As New SqlClient.SqlDataAdapter(cm)

            ' Fill in the data.
            GetDataTableLikeSort = New clsDtSalesRep
            da.Fill(GetDataTableLikeSort)
          End Using
        End Using
      Catch ex As Threading.ThreadAbortException
        ' Trap this exception quietly.
        Throw
      Catch ex As Exception
        Throw New ApplicationException("clsDbSalesRep.GetDataTable: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
      End Try

    End Function

    ''' <summary>
    ''' Returns a table holding every row with this ID, which is empty when there is none. Callers
    ''' wanting a single row can use the GetDataRow overload instead.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtSalesRep

      Try
        ' The query.
        Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], [DBTimeStamp], [Telephone] FROM [SalesRep] WHERE [ID] = @ID"

        ' Create our command object.
        Using cm As New SqlClient.SqlCommand(strSQL, scConnection)
          cm.CommandTimeout = 15

          ' Add the parameters.
          cm.Parameters.AddWithValue("@ID", intID)

          ' Create our data object.
          Using da As New SqlClient.SqlDataAdapter(cm)

            ' Fill in the data.
            GetDataTable = New clsDtSalesRep
            da.Fill(GetDataTable)
          End Using
        End Using
      Catch ex As Threading.ThreadAbortException
        ' Trap this exception quietly.
        Throw
      Catch ex As Exception
        Throw New ApplicationException("clsDbSalesRep.GetDataTable: Error retrieving data from table ""SalesRep"": " & ex.Message, ex)
      End Try

    End Function

#End Region

End Class
