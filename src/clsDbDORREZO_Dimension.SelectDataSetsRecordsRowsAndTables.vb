' Reads rows of the DORREZO_Dimension table (columns ID, Title, Type, HQID) through a
' caller-supplied SqlConnection and returns them as a typed dataset, a single typed row or a typed
' data table. Every method builds a SELECT text, optionally adds a WHERE clause built from
' parameter names and an ORDER BY taken from caller text, and runs it through a SqlDataAdapter
' with a 15-second timeout. The command and adapter are disposed before the method returns. The
' dataset methods take no transaction, while the row and table methods pass the caller's
' SqlTransaction to the command, so a caller with a pending transaction on the connection has to
' use the latter. Any failure other than a thread abort comes back as an ApplicationException with
' the original as its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDORREZO_Dimension

  #Region "GetRow Methods"

  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Dimension

    Try

      ' Holds one condition per parameter in argument order; they are joined with AND once the
      ' loop ends.
      Dim aslParamConditions As New List(Of String)
      Dim strCommand As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"

      ' Add command conditions
      For Each spParameter As SqlParameter In aspParams
        ' The column name is taken from the parameter name, so each name must be "@" followed by
        ' an existing column of DORREZO_Dimension. Otherwise the query fails.
        If Not spParameter.ParameterName.StartsWith("@") Then
          ' This is thrown inside the Try, so the general Catch below wraps it again; callers
          ' receive an ApplicationException whose inner exception carries this message.
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If
        ' Only a String value selects LIKE. Numbers, dates and DBNull.Value all take the equality
        ' branch.
        If TypeOf spParameter.Value Is String Then
          ' Trim("@"c) strips the '@' from both ends, so "@Title" becomes the column [Title]. The
          ' unchanged name stays as the placeholder bound at AddRange. Wildcards such as % and _
          ' must already be in the value; without them LIKE compares the whole text.
          aslParamConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
        Else
          aslParamConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
        End If
      Next spParameter
      ' Join is the Visual Basic Strings.Join, which puts " AND " between conditions. A single
      ' condition gets no separator.
      If aslParamConditions.Count > 0 Then strCommand &= " WHERE " & Join(aslParamConditions.ToArray(), " AND ")

      ' strOrderBy is appended exactly as given, so it must be valid T-SQL after ORDER BY, such as
      ' "[Title] DESC". An empty string leaves "ORDER BY " with nothing after it, and the server
      ' error reaches the caller wrapped as ApplicationException.
      strCommand &= " ORDER BY " & strOrderBy
      Dim scmSelect As New SqlCommand(strCommand, scConnection)
      Using (scmSelect)
        ' A query that runs past 15 seconds raises a SqlException, which the general Catch wraps.
        scmSelect.CommandTimeout = 15
        ' The caller's SqlParameter objects join this command's collection as they are. SqlClient
        ' will not add an instance that already belongs to another command's collection, so each
        ' call needs fresh parameter objects.
        scmSelect.Parameters.AddRange(aspParams)

        Dim sdaSelect As New SqlDataAdapter(scmSelect)
        Using (sdaSelect)
          Dim dsReturn As New clsDsDORREZO_Dimension
          ' Naming the table makes Fill load into the typed dataset's DORREZO_Dimension table rather
          ' than a new table called "Table". Fill opens a closed connection and closes it again.
          ' An open connection is left open.
          sdaSelect.Fill(dsReturn, "DORREZO_Dimension")
          ' The dataset is captured before the two Using blocks dispose the adapter and command.
          ' Only those two are disposed; the dataset goes back to the caller intact.
          Return dsReturn

        End Using ' sdaSelect

      End Using ' scmSelect

    Catch e As System.Threading.ThreadAbortException

      ' Rethrowing keeps a thread abort as its own exception type instead of letting the general
      ' Catch turn it into an ApplicationException.
      Throw

    Catch e As Exception

      ' Passing e as the inner exception keeps the original SqlException, with its error number,
      ' available to callers.
      Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataSet: Error retrieving data from table ""DORREZO_Dimension"": " & e.Message, e)

    End Try

  End Function

  ' Get filled dataset
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsDORREZO_Dimension

    Try

      ' An ID that matches no row leaves the table empty; Fill does not throw in that case.
      Dim strCommand As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension] WHERE [ID] = @ID"
      Dim scmSelect As New SqlCommand(strCommand, scConnection)
      Using (scmSelect)
        scmSelect.CommandTimeout = 15
        ' AddWithValue infers the SQL int type from the Integer argument, so the ID is never
        ' inserted into the command text itself.
        scmSelect.Parameters.AddWithValue("@ID", intID)

        Dim sdaSelect As New SqlDataAdapter(scmSelect)
        Using (sdaSelect)
          Dim dsReturn As New clsDsDORREZO_Dimension
          sdaSelect.Fill(dsReturn, "DORREZO_Dimension")
          Return dsReturn

        End Using ' sdaSelect

      End Using ' scmSelect

    Catch e As System.Threading.ThreadAbortException

      Throw

    Catch e As Exception

      Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataSet: Error retrieving data from table ""DORREZO_Dimension"": " & e.Message, e)

    End Try

  End Function

  ''' <summary>
  ''' Same query as GetDataSet with strOrderBy appended exactly as given. The sort only orders rows
  ''' that share the requested ID.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsDORREZO_Dimension

    Try

      Dim strCommand As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension] WHERE [ID] = @ID ORDER BY " & strOrderBy
      Dim scmSelect As New SqlCommand(strCommand, scConnection)
      Using (scmSelect)
        scmSelect.CommandTimeout = 15
        scmSelect.Parameters.AddWithValue("@ID", intID)

        Dim sdaSelect As New SqlDataAdapter(scmSelect)
        Using (sdaSelect)
          Dim dsReturn As New clsDsDORREZO_Dimension
          sdaSelect.Fill(dsReturn, "DORREZO_Dimension")
          Return dsReturn

        End Using ' sdaSelect

      End Using ' scmSelect

    Catch e As System.Threading.ThreadAbortException

      Throw

    Catch e As Exception

      Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataSet: Error retrieving data from table ""DORREZO_Dimension"": " & e.Message, e)

    End Try

  End Function

  #End Region ' GetRow Methods

  #Region "GetRecord methods"

  ''' <summary>
  ''' Returns the same dataset shape as GetDataSet. The record is whatever rows land in the
  ''' dataset's DORREZO_Dimension table, and that table is empty when no row has the ID.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsDORREZO_Dimension

    Try

      Dim strCommand As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension] WHERE [ID] = @ID"
      Dim scmSelect As New SqlCommand(strCommand, scConnection)
      Using (scmSelect)
        scmSelect.CommandTimeout = 15
        scmSelect.Parameters.AddWithValue("@ID", intID)

        Dim sdaSelect As New SqlDataAdapter(scmSelect)
        Using (sdaSelect)
          Dim dsReturn As New clsDsDORREZO_Dimension
          sdaSelect.Fill(dsReturn, "DORREZO_Dimension")
          Return dsReturn

        End Using ' sdaSelect

      End Using ' scmSelect

    Catch e As System.Threading.ThreadAbortException

      Throw

    Catch e As Exception

      Throw New ApplicationException("clsDbDORREZO_Dimension.GetRecord: Error retrieving data from table ""DORREZO_Dimension"": " & e.Message, e)

    End Try

  End Function

  ' Get filled dataset (by Params)
  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Dimension

    Try

      ' Collects one condition per parameter, joined with AND as in the LIKE variants.
      Dim aslParamConditions As New List(Of String)
      Dim strCommand As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"
      ' Add command conditions
      For Each spParameter As SqlParameter In aspParams
        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If
        ' Every parameter is compared with =, including strings, so a % or _ in a value is matched
        ' as a literal character rather than a wildcard.
        aslParamConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
      Next spParameter
      ' With no parameters, the command has no WHERE clause and the dataset receives every row of
      ' the table.
      If aslParamConditions.Count > 0 Then strCommand &= " WHERE " & Join(aslParamConditions.ToArray(), " AND ")

      Dim scmSelect As New SqlCommand(strCommand, scConnection)
      Using (scmSelect)
        scmSelect.CommandTimeout = 15
        scmSelect.Parameters.AddRange(aspParams)

        Dim sdaSelect As New SqlDataAdapter(scmSelect)
        Using (sdaSelect)
          Dim dsReturn As New clsDsDORREZO_Dimension
          sdaSelect.Fill(dsReturn, "DORREZO_Dimension")
          Return dsReturn

        End Using ' sdaSelect

      End Using ' scmSelect

    Catch e As System.Threading.ThreadAbortException

      Throw

    Catch e As Exception

      Throw New ApplicationException("clsDbDORREZO_Dimension.GetRecord: Error retrieving data from table ""DORREZO_Dimension"": " & e.Message, e)

    End Try

  End Function

  ''' <summary>
  ''' Builds conditions exactly like GetDataSetLikeSort, with LIKE for strings and = otherwise, but
  ''' adds no ORDER BY, so row order is whatever the server returns.
  ''' </summary>
  Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_Dimension

    Try

      Dim aslParamConditions As New List(Of String)
      Dim strCommand As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"

      ' Add command conditions
      For Each spParameter As SqlParameter In aspParams
        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If
        If TypeOf spParameter.Value Is String Then
          aslParamConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
        Else
          aslParamConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
        End If
      Next spParameter
      If aslParamConditions.Count > 0 Then strCommand &= " WHERE " & Join(aslParamConditions.ToArray(), " AND ")

      Dim scmSelect As New SqlCommand(strCommand, scConnection)
      Using (scmSelect)
        scmSelect.CommandTimeout = 15
        scmSelect.Parameters.AddRange(aspParams)

        Dim sdaSelect As New SqlDataAdapter(scmSelect)
        Using (sdaSelect)
          Dim dsReturn As New clsDsDORREZO_Dimension
          sdaSelect.Fill(dsReturn, "DORREZO_Dimension")
          Return dsReturn

        End Using ' sdaSelect

      End Using ' scmSelect

    Catch e As System.Threading.ThreadAbortException

      Throw

    Catch e As Exception

      Throw New ApplicationException("clsDbDORREZO_Dimension.GetRecord: Error retrieving data from table ""DORREZO_Dimension"": " & e.Message, e)

    End Try

  End Function

  #End Region

  #Region "GetDataRow Methods"

  ''' <summary>
  ''' Reads the whole table with no filter and no ORDER BY, keeping only the first row the server
  ''' sends; which row that is is not fixed. A Nothing stTransaction runs the command outside any
  ''' transaction.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbDORREZO_Dimension.clsDrDORREZO_Dimension

    ' Starting at Nothing means an empty result returns Nothing instead of raising an error, so
    ' callers must test for Nothing.
    Dim drReturn As clsDbDORREZO_Dimension.clsDrDORREZO_Dimension = Nothing

    Try

      Dim strCommand As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"
      Dim scmSelect As New SqlCommand(strCommand, scConnection, stTransaction)
      Using (scmSelect)
        scmSelect.CommandTimeout = 15

        Dim sdaSelect As New SqlDataAdapter(scmSelect)
        Using (sdaSelect)
          ' Fill(DataTable) loads rows straight into this typed table, so no table name is needed
          ' as in the dataset methods.
          Dim dtData As New clsDbDORREZO_Dimension.clsDtDORREZO_Dimension
          Using (dtData)
            sdaSelect.Fill(dtData)
            ' Any rows after the first are discarded.
            If dtData.Rows.Count > 0 Then drReturn = dtData.Rows(0)

          End Using

        End Using ' sdaSelect

      End Using ' scmSelect

    Catch e As System.Threading.ThreadAbortException

      Throw

    Catch e As Exception

      Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataRow: Error retrieving data from table ""DORREZO_Dimension"": " & e.Message, e)

    End Try

    ' The Return sits after the Try, so Nothing flows out unchanged when no row was found.
    ' Failures never reach this line because they leave through a Throw.
    Return drReturn

  End Function

  ' Get one row (by Params)
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbDORREZO_Dimension.clsDrDORREZO_Dimension

    ' Stays Nothing when the filter matches nothing.
    Dim drReturn As clsDbDORREZO_Dimension.clsDrDORREZO_Dimension = Nothing

    Try

      Dim aslParamConditions As New List(Of String)
      Dim strCommand As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"
      ' Add command conditions
      For Each spParameter As SqlParameter In aspParams
        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If
        ' Every parameter uses equality here, as in GetRecord by parameters. With several matches,
        ' only the first row read is returned.
        aslParamConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
      Next spParameter
      If aslParamConditions.Count > 0 Then strCommand &= " WHERE " & Join(aslParamConditions.ToArray(), " AND ")

      Dim scmSelect As New SqlCommand(strCommand, scConnection, stTransaction)
      Using (scmSelect)
        scmSelect.CommandTimeout = 15
        scmSelect.Parameters.AddRange(aspParams)

        Dim sdaSelect As New SqlDataAdapter(scmSelect)
        Using (sdaSelect)
          Dim dtData As New clsDbDORREZO_Dimension.clsDtDORREZO_Dimension
          Using (dtData)
            sdaSelect.Fill(dtData)
            If dtData.Rows.Count > 0 Then drReturn = dtData.Rows(0)

          End Using

        End Using ' sdaSelect

      End Using ' scmSelect

    Catch e As System.Threading.ThreadAbortException

      Throw

    Catch e As Exception

      Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataRow: Error retrieving data from table ""DORREZO_Dimension"": " & e.Message, e)

    End Try

    Return drReturn

  End Function

  ''' <summary>
  ''' Combines the LIKE-or-equals filtering of GetRecordLike with the first-row-only result of
  ''' GetDataRow, under the caller's transaction. For example, a Title pattern matching five rows
  ''' still returns only one row, and no match returns Nothing.
  ''' </summary>
  Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbDORREZO_Dimension.clsDrDORREZO_Dimension

    Dim drReturn As clsDbDORREZO_Dimension.clsDrDORREZO_Dimension = Nothing

    Try

      Dim aslParamConditions As New List(Of String)
      Dim strCommand As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"
      ' Add command conditions
      For Each spParameter As SqlParameter In aspParams
        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If
        If TypeOf spParameter.Value Is String Then
          aslParamConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
        Else
          aslParamConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
        End If
      Next spParameter
      If aslParamConditions.Count > 0 Then strCommand &= " WHERE " & Join(aslParamConditions.ToArray(), " AND ")

      Dim scmSelect As New SqlCommand(strCommand, scConnection, stTransaction)
      Using (scmSelect)
        scmSelect.CommandTimeout = 15
        scmSelect.Parameters.AddRange(aspParams)

        Dim sdaSelect As New SqlDataAdapter(scmSelect)
        Using (sdaSelect)
          Dim dtData As New clsDbDORREZO_Dimension.clsDtDORREZO_Dimension
          Using (dtData)
            sdaSelect.Fill(dtData)
            If dtData.Rows.Count > 0 Then drReturn = dtData.Rows(0)

          End Using

        End Using ' sdaSelect

      End Using ' scmSelect

    Catch e As System.Threading.ThreadAbortException

      Throw

    Catch e As Exception

      Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataRow: Error retrieving data from table ""DORREZO_Dimension"": " & e.Message, e)

    End Try

    Return drReturn

  End Function

  ' Get one row
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDbDORREZO_Dimension.clsDrDORREZO_Dimension

    ' Remains Nothing when no row carries intID.
    Dim drReturn As clsDbDORREZO_Dimension.clsDrDORREZO_Dimension = Nothing
    Try

      ' The ID is bound as a parameter, as in GetDataSet; the transaction argument lets this read
      ' run inside the caller's pending transaction.
      Dim strCommand As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension] WHERE [ID] = @ID"
      Dim scmSelect As New SqlCommand(strCommand, scConnection, stTransaction)
      Using (scmSelect)
        scmSelect.CommandTimeout = 15
        scmSelect.Parameters.AddWithValue("@ID", intID)

        Dim sdaSelect As New SqlDataAdapter(scmSelect)
        Using (sdaSelect)
          Dim dtData As New clsDbDORREZO_Dimension.clsDtDORREZO_Dimension
          Using (dtData)
            sdaSelect.Fill(dtData)
            If dtData.Rows.Count > 0 Then drReturn = dtData.Rows(0)

          End Using

        End Using ' sdaSelect

      End Using ' scmSelect

    Catch e As System.Threading.ThreadAbortException

      Throw

    Catch e As Exception

      Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataRow: Error retrieving data from table ""DORREZO_Dimension"": " & e.Message, e)

    End Try

    Return drReturn

  End Function

  #End Region

  #Region "GetDataTable Methods"

  ''' <summary>
  ''' Returns every row in server order. The table is empty, not Nothing, when DORREZO_Dimension has
  ''' no rows.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbDORREZO_Dimension.clsDtDORREZO_Dimension

    ' Assigned only inside the Try. Every path that reaches the final Return has run that
    ' assignment, because any exception leaves through a Throw.
    Dim dtReturn As clsDbDORREZO_Dimension.clsDtDORREZO_Dimension

    Try

      Dim strCommand As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"
      Dim scmSelect As New SqlCommand(strCommand, scConnection, stTransaction)
      Using (scmSelect)
        scmSelect.CommandTimeout = 15

        Dim sdaSelect As New SqlDataAdapter(scmSelect)
        Using (sdaSelect)
          ' A new typed table is created for each call, so a caller never receives rows left over
          ' from an earlier call.
          dtReturn = New clsDbDORREZO_Dimension.clsDtDORREZO_Dimension
          sdaSelect.Fill(dtReturn)

        End Using ' sdaSelect

      End Using ' scmSelect

    Catch e As System.Threading.ThreadAbortException

      Throw

    Catch e As Exception

      Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataTable: Error retrieving data from table ""DORREZO_Dimension"": " & e.Message, e)

    End Try

    Return dtReturn

  End Function

  ''' <summary>
  ''' Same as GetDataTable, with strOrderBy appended exactly as given after ORDER BY. It therefore
  ''' has to be a valid column list, and an empty value makes the server reject the command.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbDORREZO_Dimension.clsDtDORREZO_Dimension

    Dim dtReturn As clsDbDORREZO_Dimension.clsDtDORREZO_Dimension

    Try

      Dim strCommand As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension] ORDER BY " & strOrderBy
      Dim scmSelect As New SqlCommand(strCommand, scConnection, stTransaction)
      Using (scmSelect)
        scmSelect.CommandTimeout = 15

        Dim sdaSelect As New SqlDataAdapter(scmSelect)
        Using (sdaSelect)
          dtReturn = New clsDbDORREZO_Dimension.clsDtDORREZO_Dimension
          sdaSelect.Fill(dtReturn)

        End Using ' sdaSelect

      End Using ' scmSelect

    Catch e As System.Threading.ThreadAbortException

      Throw

    Catch e As Exception

      Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataTable: Error retrieving data from table ""DORREZO_Dimension"": " & e.Message, e)

    End Try

    Return dtReturn

  End Function

  ' Get all rows (by Params)
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbDORREZO_Dimension.clsDtDORREZO_Dimension

    ' Set inside the Try before Fill, for the same reason as in GetDataTable.
    Dim dtReturn As clsDbDORREZO_Dimension.clsDtDORREZO_Dimension

    Try

      Dim aslParamConditions As New List(Of String)
      Dim strCommand As String = "SELECT [ID], [Title], [Type], [HQID] FROM [DORREZO_Dimension]"
      ' Add command conditions
      For Each spParameter As SqlParameter In aspParams
        If Not spParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        End If
        ' As with the other filters, each condition's column comes from the parameter name, and
        ' the value is compared with = whatever its type.
        aslParamConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
      Next spParameter
      ' With no parameters, this returns the whole table, the same as the unfiltered GetDataTable.
      If aslParamConditions.Count > 0 Then strCommand &= " WHERE " & Join(aslParamConditions.ToArray(), " AND ")

      Dim scmSelect As New SqlCommand(strCommand, scConnection, stTransaction)
      Using (scmSelect)
        scmSelect.CommandTimeout = 15
        scmSelect.Parameters.AddRange(aspParams)

        Dim sdaSelect As New SqlDataAdapter(scmSelect)
        Using (sdaSelect)
          dtReturn = New clsDbDORREZO_Dimension.clsDtDORREZO_Dimension
          sdaSelect.Fill(dtReturn)

        End Using ' sdaSelect

      End Using ' scmSelect

    Catch e As System.Threading.ThreadAbortException

      Throw

    Catch e As Exception

      Throw New ApplicationException("clsDbDORREZO_Dimension.GetDataTable: Error retrieving data from table ""DORREZO_Dimension"": " & e.Message, e)

    End Try

    Return dtReturn

  End Function

  #End Region

End Class
