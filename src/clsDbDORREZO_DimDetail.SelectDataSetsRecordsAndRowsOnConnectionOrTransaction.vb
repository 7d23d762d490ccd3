Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDORREZO_DimDetail

#Region "Retrieve data in a dataset"

#Region "String parameter"

  ''' <summary>
  ''' Return a dataset of all the records in table "DORREZO_DimDetail".
  ''' </summary>
  ''' <param name="scConnection">SqlConnection to be used in the query.</param>
  ''' <param name="aspParams">SqlParameter values represent specific search terms and contain name/value pairs; no need to add possible rows in the middle of the table, just search for what you want to find</param>
  ''' <returns>Dataset containing matching rows.  If table is empty, returns empty dataset.</returns>
  ''' <remarks>Throws applicationexception on error.</remarks>
  Friend Shared Function GetDataSet( _
      ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) _
      As clsDsDORREZO_DimDetail
    ' Every failure except a thread abort leaves this method as an ApplicationException, with the
    ' original error as InnerException.
    Try
      ' Dynamic construction of query string
      Dim lstParamCols As New Collections.Generic.List(Of String)
      Dim strSelectSQL As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]"
      Dim spParam As SqlParameter
      ' Append WHERE clause SQL to select statement (Basic - just search for everything that matches)
      For Each spParam In aspParams
        ' The SQL text refers to each value by its parameter name, so a name without '@' would not
        ' bind to the variable. This throw is inside the Try, so callers get it wrapped in a
        ' second ApplicationException that carries the method prefix.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' The parameter name is also the column name, so "@Code" becomes "[Code] = @Code". Each
        ' name must therefore be spelled like a column of DORREZO_DimDetail. Trim removes '@' from
        ' both ends of the name. A DBNull value never matches under "=" while ANSI_NULLS is on.
        lstParamCols.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
      Next
      If lstParamCols.Count > 0 Then
        ' With no parameters, the WHERE is left off and every row of the table is returned.
        ' Conditions are joined with AND, so each added parameter narrows the match.
        strSelectSQL &= " WHERE " & Join(lstParamCols.ToArray, " AND ")
      End If
      ' Open command
      Using cmdToExecute As SqlCommand = _
             New SqlCommand(strSelectSQL, scConnection)
        ' Timeout is in seconds; an expired query raises SqlException, which the catch wraps. The
        ' parameters added next join this command's collection. A SqlParameter can belong to only
        ' one collection, so the same instances cannot be passed to a later call unless they are
        ' removed first.
        cmdToExecute.CommandTimeout = 15
        ' Add search parameters
        cmdToExecute.Parameters.AddRange(aspParams)
        ' Fill dataset
        Using dacDataAdapterCommand As New SqlDataAdapter(cmdToExecute)
          ' Assigned just before Fill, so a failed Fill reaches the caller as an exception, never
          ' as a half-filled result.
          GetDataSet = New clsDsDORREZO_DimDetail
          ' The table name must match the typed dataset's table so that Fill loads rows into it
          ' instead of adding an untyped table. Fill opens a closed connection and closes it
          ' again, and leaves an already open one open.
          dacDataAdapterCommand.Fill(GetDataSet, "DORREZO_DimDetail")
        End Using
      End Using
    Catch exError As System.Threading.ThreadAbortException
      ' Caught ahead of the general handler so that a thread abort keeps its own type instead of
      ' being wrapped.
      Throw
    Catch exError As Exception
      Throw New ApplicationException( _
          "clsDbDORREZO_DimDetail.GetDataSet: " & _
          "Error retrieving data from table """ & _
          "DORREZO_DimDetail" & """: " & _
          exError.Message, exError)
    End Try
  End Function

  ''' <summary>
  ''' Return a sorted dataset (sorted by given column names) of all the records in table "DORREZO_DimDetail".
  ''' </summary>
  ''' <param name="strOrderBy">Column names to be used to sort the dataset</param>
  ''' <param name="scConnection">SqlConnection to be used in the query.</param>
  ''' <param name="aspParams">SqlParameter values represent specific search terms and contain name/value pairs; no need to add possible rows in the middle of the table, just search for what you want to find</param>
  ''' <returns>Dataset containing matching rows.  If table is empty, returns empty dataset.</returns>
  ''' <remarks>Throws applicationexception on error.</remarks>
  Friend Shared Function GetDataSetSort( _
      ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) _
      As clsDsDORREZO_DimDetail
    ' Builds the same filter as GetDataSet, then appends the caller's sort list.
    Try
      ' Dynamic construction of query string
      Dim lstParamCols As New Collections.Generic.List(Of String)
      Dim strSelectSQL As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]"
      Dim spParam As SqlParameter
      ' Append WHERE clause SQL to select statement (Basic - just search for everything that matches)
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        lstParamCols.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
      Next
      ' Without parameters, the WHERE is omitted and the sort applies to all rows.
      If lstParamCols.Count > 0 Then
        strSelectSQL &= " WHERE " & Join(lstParamCols.ToArray, " AND ")
      End If
      ' The sort text is concatenated into the SQL rather than bound as a parameter, so it goes
      ' through ValidateOrderBy first. A throw from there is wrapped again by the catch below.
      If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSelectSQL &= " ORDER BY " & ValidateOrderBy(strOrderBy)
      ' Open command
      Using cmdToExecute As SqlCommand = _
             New SqlCommand(strSelectSQL, scConnection)
        cmdToExecute.CommandTimeout = 15
        ' Add search parameters
        cmdToExecute.Parameters.AddRange(aspParams)
        ' Fill dataset
        Using dacDataAdapterCommand As New SqlDataAdapter(cmdToExecute)
          GetDataSetSort = New clsDsDORREZO_DimDetail
          dacDataAdapterCommand.Fill(GetDataSetSort, "DORREZO_DimDetail")
        End Using
      End Using
    Catch exError As System.Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException( _
          "clsDbDORREZO_DimDetail.GetDataSet: " & _
          "Error retrieving data from table """ & _
          "DORREZO_DimDetail" & """: " & _
          exError.Message, exError)
    End Try
  End Function

  ''' <summary>
  ''' Return a dataset of all the records in table "DORREZO_DimDetail".
  ''' </summary>
  ''' <param name="scConnection">SqlConnection to be used on command execution.</param>
  ''' <param name="aspParams">Sql parameters for this sql command</param>
  ''' <returns>dataset containing matching rows.  If table is empty, return empty dataset.</returns>
  ''' <remarks>Throws applicationexception on error.</remarks>
  Friend Shared Function GetDataSetLike( _
      ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) _
      As clsDsDORREZO_DimDetail
    ' Builds the same query as GetDataSet, except that String values are compared with LIKE.
    Try
      ' Dynamic construction of query string
      Dim lstParamCols As New Collections.Generic.List(Of String)
      Dim strSelectSQL As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]"
      Dim spParam As SqlParameter
      ' Append WHERE clause SQL to select statement (Basic - just search for everything that matches)
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        If TypeOf spParam.Value Is String Then
          ' Only String values switch to LIKE, and the caller supplies any wildcards. "AB%"
          ' matches "AB1" and "ABC", while "AB" with no wildcard acts as an exact match. Numbers,
          ' dates and DBNull keep "=".
          lstParamCols.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
        Else
          lstParamCols.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
        End If
      Next
      ' Parameters are all joined with AND, so a LIKE condition and an exact condition must both
      ' hold for a row to match.
      If lstParamCols.Count > 0 Then
        strSelectSQL &= " WHERE " & Join(lstParamCols.ToArray, " AND ")
      End If
      ' Open command
      Using cmdToExecute As SqlCommand = _
             New SqlCommand(strSelectSQL, scConnection)
        cmdToExecute.CommandTimeout = 15
        ' Add search parameters
        cmdToExecute.Parameters.AddRange(aspParams)
        ' Fill dataset
        Using dacDataAdapterCommand As New SqlDataAdapter(cmdToExecute)
          GetDataSetLike = New clsDsDORREZO_DimDetail
          dacDataAdapterCommand.Fill(GetDataSetLike, "DORREZO_DimDetail")
        End Using
      End Using
    Catch exError As System.Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException( _
          "clsDbDORREZO_DimDetail.GetDataSet: " & _
          "Error retrieving data from table """ & _
          "DORREZO_DimDetail" & """: " & _
          exError.Message, exError)
    End Try
  End Function

  ''' <summary>
  ''' Return a sorted dataset (sorted by given column names) of all the records in table "DORREZO_DimDetail".
  ''' </summary>
  ''' <param name="strOrderBy">Column names which will be used to sort the dataset</param>
  ''' <param name="scConnection">SqlConnection to be used on command execution.</param>
  ''' <param name="aspParams">Sql parameters for this sql command</param>
  ''' <returns>dataset containing matching rows.  If table is empty, return empty dataset.</returns>
  ''' <remarks>Throws applicationexception on error.</remarks>
  Friend Shared Function GetDataSetLikeSort( _
      ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) _
      As clsDsDORREZO_DimDetail
    ' Combines the LIKE filter of GetDataSetLike with the checked ORDER BY of GetDataSetSort.
    Try
      ' Dynamic construction of query string
      Dim lstParamCols As New Collections.Generic.List(Of String)
      Dim strSelectSQL As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]"
      Dim spParam As SqlParameter
      ' Append WHERE clause SQL to select statement (Basic - just search for everything that matches)
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        If TypeOf spParam.Value Is String Then
          lstParamCols.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
        Else
          lstParamCols.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
        End If
      Next
      If lstParamCols.Count > 0 Then
        strSelectSQL &= " WHERE " & Join(lstParamCols.ToArray, " AND ")
      End If
      ' Same rule as the exact-match sort: the ORDER BY text is checked here, and the WHERE values
      ' stay bound parameters.
      If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSelectSQL &= " ORDER BY " & ValidateOrderBy(strOrderBy)
      ' Open command
      Using cmdToExecute As SqlCommand = _
             New SqlCommand(strSelectSQL, scConnection)
        cmdToExecute.CommandTimeout = 15
        ' Add search parameters
        cmdToExecute.Parameters.AddRange(aspParams)
        ' Fill dataset
        Using dacDataAdapterCommand As New SqlDataAdapter(cmdToExecute)
          GetDataSetLikeSort = New clsDsDORREZO_DimDetail
          dacDataAdapterCommand.Fill(GetDataSetLikeSort, "DORREZO_DimDetail")
        End Using
      End Using
    Catch exError As System.Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException( _
          "clsDbDORREZO_DimDetail.GetDataSet: " & _
          "Error retrieving data from table """ & _
          "DORREZO_DimDetail" & """: " & _
          exError.Message, exError)
    End Try
  End Function

#End Region

#Region "Integer parameter"

  ''' <summary>
  ''' Return a dataset of all the records in table "DORREZO_DimDetail".
  ''' </summary>
  ''' <param name="scConnection">SqlConnection on which query should be executed.</param>
  ''' <param name="intID">integer values represent specific search terms; no need to add possible rows in the middle of the table, just search for what you want to find</param>
  ''' <returns>Dataset containing matching rows.  If table is empty, returns empty dataset.</returns>
  ''' <remarks>Throws applicationexception on error.</remarks>
  Friend Shared Function GetDataSet( _
      ByVal scConnection As SqlConnection, _
      ByVal intID As Integer) _
      As clsDsDORREZO_DimDetail
    ' AddWithValue infers an Int parameter from intID. The value is always bound, never
    ' concatenated into the SQL.
    Try
      ' Open command
      Dim strSelectSQL As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail] WHERE [ID] = @ID"
      Using cmdToExecute As SqlCommand = _
             New SqlCommand(strSelectSQL, scConnection)
        cmdToExecute.CommandTimeout = 15
        ' Add search parameters
        cmdToExecute.Parameters.AddWithValue("@ID", intID)
        ' Fill dataset
        Using dacDataAdapterCommand As New SqlDataAdapter(cmdToExecute)
          GetDataSet = New clsDsDORREZO_DimDetail
          dacDataAdapterCommand.Fill(GetDataSet, "DORREZO_DimDetail")
        End Using
      End Using
    Catch exError As System.Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException( _
          "clsDbDORREZO_DimDetail.GetDataSet: " & _
          "Error retrieving data from table """ & _
          "DORREZO_DimDetail" & """: " & _
          exError.Message, exError)
    End Try
  End Function

  ''' <summary>
  ''' Return a sorted dataset (sorted by given column names) of all the records in table "DORREZO_DimDetail".
  ''' </summary>
  ''' <param name="strOrderBy">Column names which will be used to sort the dataset</param>
  ''' <param name="scConnection">SqlConnection on which query should be executed.</param>
  ''' <param name="intID">integer values represent specific search terms; no need to add possible rows in the middle of the table, just search for what you want to find</param>
  ''' <returns>Dataset containing matching rows.  If table is empty, returns empty dataset.</returns>
  ''' <remarks>Throws applicationexception on error.</remarks>
  Friend Shared Function GetDataSetSort( _
      ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, _
      ByVal intID As Integer) _
      As clsDsDORREZO_DimDetail
    Try
      ' Open command
      Dim strSelectSQL As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail] WHERE [ID] = @ID" & If(String.IsNullOrWhiteSpace(strOrderBy), "", " ORDER BY " & ValidateOrderBy(strOrderBy))
      ' Only the sort text is concatenated here; the ID stays a bound parameter.
      Using cmdToExecute As SqlCommand = _
             New SqlCommand(strSelectSQL, scConnection)
        cmdToExecute.CommandTimeout = 15
        ' Add search parameters
        cmdToExecute.Parameters.AddWithValue("@ID", intID)
        ' Fill dataset
        Using dacDataAdapterCommand As New SqlDataAdapter(cmdToExecute)
          GetDataSetSort = New clsDsDORREZO_DimDetail
          dacDataAdapterCommand.Fill(GetDataSetSort, "DORREZO_DimDetail")
        End Using
      End Using
    Catch exError As System.Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException( _
          "clsDbDORREZO_DimDetail.GetDataSet: " & _
          "Error retrieving data from table """ & _
          "DORREZO_DimDetail" & """: " & _
          exError.Message, exError)
    End Try
  End Function

  ''' <summary>
  ''' Check that an ORDER BY list holds only column names, each with an optional ASC or DESC.
  ''' </summary>
  ''' <param name="strOrderBy">Column names to be used to sort the dataset</param>
  ''' <returns>The unchanged ORDER BY list.</returns>
  ''' <remarks>Throws applicationexception on an invalid list.</remarks>
  Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String
    ' Allows a comma-separated list of column names, plain or bracketed and optionally dotted, each
    ' with an optional ASC or DESC. "[Code] DESC, Sequence" passes, while any other word or a list
    ' holding a quote, semicolon or dash is refused. Nothing and "" pass unchanged; callers then
    ' leave the ORDER BY out.
    If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*((\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?(\s*,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?)*)?\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
      Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
    End If
    Return strOrderBy
  End Function

#End Region

#End Region

#Region "Retrieve data in collection"

#Region "String parameter"

#Region "Subset of fields from single row in database"

#End Region

#End Region

#Region "Subset of fields from all rows in database"

#End Region

#Region "Integer parameter"

#Region "Subset of fields from single row in database"

#Region "Single Row"

  ''' <summary>
  ''' Get a dataset holding the DORREZO_DimDetail row with the given ID.
  ''' </summary>
  ''' <param name="scConnection">SqlConnection on which query should be executed.</param>
  ''' <param name="intID">PK: integer.</param>
  ''' <returns>Dataset containing the matching row; empty if the row does not exist in table. Throws applicationexception on error</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetRecord( _
      ByVal scConnection As SqlConnection, _
      ByVal intID As Integer) _
      As clsDsDORREZO_DimDetail
    ' Runs the same query as GetDataSet(scConnection, intID), and errors carry the GetRecord
    ' prefix instead.
    Try
      Dim strSelectSQL As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail] WHERE [ID] = @ID"
      ' Open command
      Using cmdToExecute As SqlCommand = _
             New SqlCommand(strSelectSQL, scConnection)
        cmdToExecute.CommandTimeout = 15
        ' Add search parameters
        cmdToExecute.Parameters.AddWithValue("@ID", intID)
        ' Fill dataset
        Using dacDataAdapterCommand As New SqlDataAdapter(cmdToExecute)
          GetRecord = New clsDsDORREZO_DimDetail
          dacDataAdapterCommand.Fill(GetRecord, "DORREZO_DimDetail")
        End Using
      End Using

    Catch exError As System.Threading.ThreadAbortException
      ' Rethrown first so that a thread abort is never wrapped in ApplicationException.
      Throw
    Catch exError As Exception
      ' The wrapped message keeps the original text, and InnerException keeps the SqlException
      ' with its details.
      Throw New ApplicationException( _
          "clsDbDORREZO_DimDetail.GetRecord: " & _
          "Error retrieving data from table """ & _
          "DORREZO_DimDetail" & """: " & _
          exError.Message, exError)
    End Try
  End Function

#End Region

#End Region

#End Region

#End Region

#Region "Retrieve data in strongly typed objects"

#Region "String parameter"

#Region "Subset of fields from single row in database"

#Region "Single Row"

  ''' <summary>
  ''' Retrieve the rows matching the primary id or columns having unique and non-null values.
  ''' </summary>
  ''' <param name="scConnection">SqlConnection on which query should be executed.</param>
  ''' <param name="aspParams">SqlParameter values represent specific search terms and contain name/value pairs; no need to add possible rows in the middle of the table, just search for what you want to find</param>
  ''' <returns>Dataset containing matching rows; empty if no row matches. Throws applicationexception on error.</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetRecord( _
      ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) _
      As clsDsDORREZO_DimDetail
    Try
      ' Dynamic construction of query string
      Dim lstParamCols As New Collections.Generic.List(Of String)
      Dim strSelectSQL As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]"
      Dim spParam As SqlParameter
      ' Append WHERE clause SQL to select statement (Basic - just search for everything that matches)
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Builds the same exact-match filter as GetDataSet. Every matching row comes back, and
        ' nothing limits the result to one.
        lstParamCols.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
      Next
      ' No parameters means no WHERE, so every row of the table is loaded into the dataset.
      If lstParamCols.Count > 0 Then
        strSelectSQL &= " WHERE " & Join(lstParamCols.ToArray, " AND ")
      End If
      ' Open command
      Using cmdToExecute As SqlCommand = _
             New SqlCommand(strSelectSQL, scConnection)
        cmdToExecute.CommandTimeout = 15
        ' Add search parameters
        cmdToExecute.Parameters.AddRange(aspParams)
        ' Fill dataset
        Using dacDataAdapterCommand As New SqlDataAdapter(cmdToExecute)
          GetRecord = New clsDsDORREZO_DimDetail
          dacDataAdapterCommand.Fill(GetRecord, "DORREZO_DimDetail")
        End Using
      End Using
    Catch exError As System.Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException( _
          "clsDbDORREZO_DimDetail.GetRecord: " & _
          "Error retrieving data from table """ & _
          "DORREZO_DimDetail" & """: " & _
          exError.Message, exError)
    End Try
  End Function

  ''' <summary>
  ''' Retrieve the rows matching the primary id or columns having unique and non-null values; string values are matched with LIKE.
  ''' </summary>
  ''' <param name="scConnection">SqlConnection on which query should be executed.</param>
  ''' <param name="aspParams">SqlParameter values represent specific search terms and contain name/value pairs; no need to add possible rows in the middle of the table, just search for what you want to find</param>
  ''' <returns>Dataset containing matching rows; empty if no row matches. Throws applicationexception on error.</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetRecordLike( _
      ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) _
      As clsDsDORREZO_DimDetail
    Try
      ' Dynamic construction of query string
      Dim lstParamCols As New Collections.Generic.List(Of String)
      Dim strSelectSQL As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]"
      Dim spParam As SqlParameter
      ' Append WHERE clause SQL to select statement (Basic - just search for everything that matches)
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' String values use LIKE and other values use "=", as in GetDataSetLike. Wildcards in a
        ' value can widen the result to many rows.
        If TypeOf spParam.Value Is String Then
          lstParamCols.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
        Else
          lstParamCols.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
        End If
      Next
      If lstParamCols.Count > 0 Then
        strSelectSQL &= " WHERE " & Join(lstParamCols.ToArray, " AND ")
      End If
      ' Open command
      Using cmdToExecute As SqlCommand = _
             New SqlCommand(strSelectSQL, scConnection)
        cmdToExecute.CommandTimeout = 15
        ' Add search parameters
        cmdToExecute.Parameters.AddRange(aspParams)
        ' Fill dataset
        Using dacDataAdapterCommand As New SqlDataAdapter(cmdToExecute)
          GetRecordLike = New clsDsDORREZO_DimDetail
          dacDataAdapterCommand.Fill(GetRecordLike, "DORREZO_DimDetail")
        End Using
      End Using
    Catch exError As System.Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException( _
          "clsDbDORREZO_DimDetail.GetRecord: " & _
          "Error retrieving data from table """ & _
          "DORREZO_DimDetail" & """: " & _
          exError.Message, exError)
    End Try
  End Function

#End Region

#End Region

#End Region

#Region "Integer parameter"

#Region "Subset of fields from single row in database"

#Region "Single Row"

  ''' <summary>
  ''' Get a DORREZO_DimDetail row as a clsDrDORREZO_DimDetail
  ''' </summary>
  ''' <param name="scConnection">SqlConnection on which query should be executed.</param>
  ''' <param name="stTransaction">Transaction on which query should be executed.</param>
  ''' <returns>Data row object for the first row, or Nothing if the table is empty</returns>
  ''' <remarks>Throws applicationexception on error</remarks>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbDORREZO_DimDetail.clsDrDORREZO_DimDetail
    ' Stays Nothing when the table holds no row.
    GetDataRow = Nothing
    Try
      Dim strSelectSQL As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]"
      Dim dtDataTable As clsDbDORREZO_DimDetail.clsDtDORREZO_DimDetail

      ' When the connection has a pending local transaction, the command must carry it or
      ' SqlClient refuses to run. Pass Nothing when no transaction is open.
      Using cmdSelect As New SqlCommand(strSelectSQL, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15

        Using dacAdapter As New SqlDataAdapter(cmdSelect)
          ' Filling the typed table directly lets Rows(0) be cast to the typed row class.
          dtDataTable = New clsDbDORREZO_DimDetail.clsDtDORREZO_DimDetail

          ' The table is disposed on leaving this block, while the row read from it is still
          ' handed back to the caller.
          Using dtDataTable
            dacAdapter.Fill(dtDataTable)
            ' Return new row to caller
            If dtDataTable.Rows.Count > 0 Then
              ' No ORDER BY is sent, so which row comes first is up to the server and can differ
              ' between runs.
              GetDataRow = CType(dtDataTable.Rows(0), clsDbDORREZO_DimDetail.clsDrDORREZO_DimDetail)
            End If
          End Using 'dtDataTable

        End Using  'dacAdapter
      End Using 'cmdSelect

    Catch exError As System.Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException( _
          "clsDbDORREZO_DimDetail.GetDataRow: " & _
          "Error retrieving data from table """ & _
          "DORREZO_DimDetail" & """: " & _
          exError.Message, exError)
    End Try
  End Function

  ''' <summary>
  ''' Get a DORREZO_DimDetail row as a clsDrDORREZO_DimDetail
  ''' </summary>
  ''' <param name="scConnection">SqlConnection on which query should be executed.</param>
  ''' <param name="stTransaction">Transaction on which query should be executed.</param>
  ''' <param name="aspParams">SqlParameter values represent specific search terms and contain name/value pairs; no need to add possible rows in the middle of the table, just search for what you want to find</param>
  ''' <returns>Data row object for the first matching row, or Nothing if no row matches</returns>
  ''' <remarks>Throws applicationexception on error</remarks>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbDORREZO_DimDetail.clsDrDORREZO_DimDetail
    ' Stays Nothing when no row matches or the table is empty.
    GetDataRow = Nothing
    Try
      ' Dynamic construction of query string
      Dim lstParamCols As New Collections.Generic.List(Of String)
      Dim strSelectSQL As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]"
      Dim spParam As SqlParameter
      Dim dtDataTable As clsDbDORREZO_DimDetail.clsDtDORREZO_DimDetail

      ' Append WHERE clause SQL to select statement (Basic - just search for everything that matches)
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Same name-to-column rule as GetDataSet: "@DimID" filters on [DimID]. With no parameters
        ' this reads the first row of the whole table.
        lstParamCols.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
      Next
      ' An empty parameter list makes this overload behave like the one without parameters.
      If lstParamCols.Count > 0 Then
        strSelectSQL &= " WHERE " & Join(lstParamCols.ToArray, " AND ")
      End If

      ' Open command
      Using cmdSelect As New SqlCommand(strSelectSQL, scConnection, stTransaction)
        ' Seconds; a timeout raises SqlException, which the catch below wraps.
        cmdSelect.CommandTimeout = 15

        ' Add command parameters
        cmdSelect.Parameters.AddRange(aspParams)

        Using dacAdapter As New SqlDataAdapter(cmdSelect)
          dtDataTable = New clsDbDORREZO_DimDetail.clsDtDORREZO_DimDetail

          Using dtDataTable
            dacAdapter.Fill(dtDataTable)
            ' Return new row to caller
            If dtDataTable.Rows.Count > 0 Then
              ' When several rows match, the one returned depends on server order, because no
              ' ORDER BY is sent.
              GetDataRow = CType(dtDataTable.Rows(0), clsDbDORREZO_DimDetail.clsDrDORREZO_DimDetail)
            End If
          End Using 'dtDataTable

        End Using  'dacAdapter
      End Using 'cmdSelect

    Catch exError As System.Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException( _
          "clsDbDORREZO_DimDetail.GetDataRow: " & _
          "Error retrieving data from table """ & _
          "DORREZO_DimDetail" & """: " & _
          exError.Message, exError)
    End Try
  End Function

  ''' <summary>
  ''' Get a DORREZO_DimDetail row as a clsDrDORREZO_DimDetail; string values are matched with LIKE.
  ''' </summary>
  ''' <param name="scConnection">SqlConnection on which query should be executed.</param>
  ''' <param name="stTransaction">Transaction on which query should be executed.</param>
  ''' <param name="aspParams">SqlParameter values represent specific search terms and contain name/value pairs; no need to add possible rows in the middle of the table, just search for what you want to find</param>
  ''' <returns>Data row object for the first matching row, or Nothing if no row matches</returns>
  ''' <remarks>Throws applicationexception on error</remarks>
  Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbDORREZO_DimDetail.clsDrDORREZO_DimDetail
    ' Stays Nothing when no row matches the filter.
    GetDataRowLike = Nothing
    Try
      ' Dynamic construction of query string
      Dim lstParamCols As New Collections.Generic.List(Of String)
      Dim strSelectSQL As String = "SELECT [ID], [DimID], [Code], [Detail], [Sequence], [HQID], [Description] FROM [DORREZO_DimDetail]"
      Dim spParam As SqlParameter
      Dim dtDataTable As clsDbDORREZO_DimDetail.clsDtDORREZO_DimDetail

      ' Append WHERE clause SQL to select statement (Basic - just search for everything that matches)
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' LIKE applies only to String values, and the caller adds any wildcards. Other types keep
        ' "=".
        If TypeOf spParam.Value Is String Then
          lstParamCols.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
        Else
          lstParamCols.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
        End If
      Next
      If lstParamCols.Count > 0 Then
        strSelectSQL &= " WHERE " & Join(lstParamCols.ToArray, " AND ")
      End If

      ' Open command
      Using cmdSelect As New SqlCommand(strSelectSQL, scConnection, stTransaction)
        ' Same timeout as the other reads; an expiry surfaces as the wrapped ApplicationException.
        cmdSelect.CommandTimeout = 15

        ' Add command parameters
        cmdSelect.Parameters.AddRange(aspParams)

        Using dacAdapter As New SqlDataAdapter(cmdSelect)
          dtDataTable = New clsDbDORREZO_DimDetail.clsDtDORREZO_DimDetail

          Using dtDataTable
            dacAdapter.Fill(dtDataTable)
            ' Return new row to caller
            If dtDataTable.Rows.Count > 0 Then
              ' With LIKE, a pattern can match many rows, and only the first one in server order
              ' is returned.
              GetDataRowLike = CType(dtDataTable.Rows(0), clsDbDORREZO_DimDetail.clsDrDORREZO_DimDetail)
            End If
          End Using 'dtDataTable

        End Using  'dacAdapter
      End Using 'cmdSelect

    Catch exError As System.Threading.ThreadAbortException
      Throw
    Catch exError As Exception
      Throw New ApplicationException( _
          "clsDbDORREZO_DimDetail.GetDataRow: " & _
          "Error retrieving data from table """ & _
          "DORREZO_DimDetail" & """: " & _
          exError.Message, exError)
    End Try
  End Function

#End Region

#End Region

#End Region

#End Region

End Class
