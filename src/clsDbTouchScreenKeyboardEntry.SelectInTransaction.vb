Imports System.Data.SqlClient
Imports System.Text.RegularExpressions


Partial Friend NotInheritable Class clsDbTouchScreenKeyboardEntry

#Region "Table Data Retrieval Methods"

    ' -----------------------------------------------------------------
    ' GetDataTableSort
    ' -----------------------------------------------------------------
    ''' <summary>
    '''  This routine queries the TouchScreenKeyboardEntry table in the VALNEVIK_RMS database
    '''  for a collection of records that match the selection criteria passed into the routine. The
    '''  routine returns a datatable containing the queried data.
    ''' </summary>
    ''' <param name="scConnection">An SqlConnection object</param>
    ''' <param name="stTransaction">An SqlTransaction object</param>
    ''' <param name="aspParams">
    '''  0 or more SQL parameters used for record selection. Generally, parameter names matches
    '''  field names.
    ''' </param>
    ''' <returns>Typed DataTable</returns>
    ''' <remarks>
    '''  Any fields in the TouchScreenKeyboardEntry table matching 1 or more entries specified in the array of
    '''  SqlParameters are used as selection criteria. In general parmaeter names should match platform names.
    '''  For example, the SqlParameter "@MyField", 363 will return all records in the TouchScreenKeyboardEntry
    '''  table where the value of MyField=363
    ''' </remarks>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) _
      As clsDtTouchScreenKeyboardEntry


        Try
            Dim lstSelectList As New List(Of String)

            ' Build the selection criteria
            Dim strSQL As String = _
             "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], " & _
             "[Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"
            For Each spParam As SqlParameter In aspParams

                ' Check for valid parameter names (begin with "@")
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    ' This is raised inside the Try, so the caller receives it wrapped by the
                    ' catch below, with this message appended to the outer one.
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If

                ' The column name is the parameter name with the @ removed, so the name must spell
                ' a real column exactly. For example, "@KeyCode" gives "[KeyCode] = @KeyCode".
                ' Trim strips @ from both ends of the name. An unknown column makes the query fail
                ' on the server.
                lstSelectList.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & " = " & spParam.ParameterName)
            Next

            ' Add to SQL
            If lstSelectList.Count > 0 Then
                ' Conditions are joined with AND, so a row must meet every one of them. With no
                ' parameters there is no WHERE clause and every row in the table is returned.
                strSQL &= " WHERE " & Join(lstSelectList.ToArray(), " AND ")
            End If
            ' ORDER BY must follow the WHERE clause, so it is appended last. An invalid sort
            ' string throws here, before any command is built.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' Execute the query
            Using cmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Fifteen seconds, half the SqlCommand default of 30. A slower query fails with a
                ' SqlException that the catch below wraps.
                cmCommand.CommandTimeout = 15
                ' The same parameter objects are sent with the command, so the placeholders built
                ' above line up with them by name. A SqlParameter already held by another
                ' command's collection is refused here with an exception, which the catch below
                ' wraps.
                cmCommand.Parameters.AddRange(aspParams)
                Using daSelect As New SqlDataAdapter(cmCommand)
                    Dim dtRes As New clsDtTouchScreenKeyboardEntry
                    ' Fill opens the connection if it is closed and closes it again afterwards; an
                    ' already open connection is left open. If the connection has a pending
                    ' transaction, stTransaction must be that transaction or the command is
                    ' refused.
                    daSelect.Fill(dtRes)

                    ' Rows map onto the typed table's columns by name. When nothing matches, the
                    ' table is empty rather than Nothing.
                    Return dtRes
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown as is rather than wrapped, so callers see the abort
            ' itself. The runtime would raise it again at the end of the catch block in any case.
            Throw
        Catch ex As Exception
            ' The original error is kept as the inner exception and its message is appended, so
            ' the outer message alone shows the cause.
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data from " & _
             "table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
        End Try
    End Function 'GetDataTableSort (by SqlParameter)


        ' -----------------------------------------------------------------
    ' GetDataTableLike
    ' -----------------------------------------------------------------
    ''' <summary>
    '''  This routine queries the TouchScreenKeyboardEntry table in the VALNEVIK_RMS database
    '''  for a collection of records that match the selection criteria passed into the routine. The
    '''  routine returns a datatable containing the queried data.
    ''' </summary>
    ''' <param name="scConnection">An SqlConnection object</param>
    ''' <param name="stTransaction">An SqlTransaction object</param>
    ''' <param name="aspParams">
    '''  0 or more SQL parameters used for record selection. Generally, parameter names matches
    '''  field names.
    ''' </param>
    ''' <returns>Typed DataTable</returns>
    ''' <remarks>
    '''  Any fields in the TouchScreenKeyboardEntry table matching 1 or more entries specified in the array of
    '''  SqlParameters are used as selection criteria. In general parmaeter names should match platform names.
    '''  For example, the SqlParameter "@MyField", 363 will return all records in the TouchScreenKeyboardEntry
    '''  table where the value of MyField=363
    ''' </remarks>
    Friend Shared Function GetDataTableLike( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) _
      As clsDtTouchScreenKeyboardEntry


        ' Works like the exact-match version, except that string values are matched with LIKE.
        Try
            Dim lstSelectList As New List(Of String)

            ' Build the selection criteria
            Dim strSQL As String = _
             "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], " & _
             "[Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"
            For Each spParam As SqlParameter In aspParams

                ' Check for valid parameter names (begin with "@")
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If

                ' The choice depends on the runtime type of Value, not on SqlDbType. A String
                ' value is compared with LIKE, so % and _ in it act as wildcards: "@Caption" set
                ' to "Del%" matches every caption starting with Del. Any other value, including
                ' Nothing, uses =.
                If TypeOf spParam.Value Is String Then
                    lstSelectList.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & " LIKE " & spParam.ParameterName)
                Else
                    ' A DBNull value also lands here. Under SQL Server's default ANSI_NULLS
                    ' setting "= NULL" matches no row, so NULL columns cannot be selected this
                    ' way.
                    lstSelectList.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & " = " & spParam.ParameterName)
                End If
            Next

            ' Add to SQL
            If lstSelectList.Count > 0 Then
                ' AND joins the conditions, and no parameters means no filter.
                strSQL &= " WHERE " & Join(lstSelectList.ToArray(), " AND ")
            End If

            ' Execute the query
            Using cmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.AddRange(aspParams)
                Using daSelect As New SqlDataAdapter(cmCommand)
                    Dim dtRes As New clsDtTouchScreenKeyboardEntry
                    daSelect.Fill(dtRes)

                    Return dtRes
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The wrapped exception keeps the original as its inner exception.
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data from " & _
             "table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
        End Try
    End Function 'GetDataTableLike (by SqlParameter)


        ' -----------------------------------------------------------------
    ' GetDataTableLikeSort
    ' -----------------------------------------------------------------
    ''' <summary>
    '''  This routine queries the TouchScreenKeyboardEntry table in the VALNEVIK_RMS database
    '''  for a collection of records that match the selection criteria passed into the routine. The
    '''  routine returns a datatable containing the queried data.
    ''' </summary>
    ''' <param name="scConnection">An SqlConnection object</param>
    ''' <param name="stTransaction">An SqlTransaction object</param>
    ''' <param name="aspParams">
    '''  0 or more SQL parameters used for record selection. Generally, parameter names matches
    '''  field names.
    ''' </param>
    ''' <returns>Typed DataTable</returns>
    ''' <remarks>
    '''  Any fields in the TouchScreenKeyboardEntry table matching 1 or more entries specified in the array of
    '''  SqlParameters are used as selection criteria. In general parmaeter names should match platform names.
    '''  For example, the SqlParameter "@MyField", 363 will return all records in the TouchScreenKeyboardEntry
    '''  table where the value of MyField=363
    ''' </remarks>
    Friend Shared Function GetDataTableLikeSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) _
      As clsDtTouchScreenKeyboardEntry


        ' Combines LIKE matching for string values with the sort check; the ORDER BY goes after
        ' the WHERE clause.
        Try
            Dim lstSelectList As New List(Of String)

            ' Build the selection criteria
            Dim strSQL As String = _
             "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], " & _
             "[Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"
            For Each spParam As SqlParameter In aspParams

                ' Check for valid parameter names (begin with "@")
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If

                If TypeOf spParam.Value Is String Then
                    lstSelectList.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & " LIKE " & spParam.ParameterName)
                Else
                    lstSelectList.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & " = " & spParam.ParameterName)
                End If
            Next

            ' Add to SQL
            If lstSelectList.Count > 0 Then
                strSQL &= " WHERE " & Join(lstSelectList.ToArray(), " AND ")
            End If
            ' Appended after the WHERE clause. A bad sort string throws before the command is
            ' created.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' Execute the query
            Using cmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.AddRange(aspParams)
                Using daSelect As New SqlDataAdapter(cmCommand)
                    Dim dtRes As New clsDtTouchScreenKeyboardEntry
                    daSelect.Fill(dtRes)

                    Return dtRes
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data from " & _
             "table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
        End Try
    End Function 'GetDataTableLikeSort (by SqlParameter)


        ' -----------------------------------------------------------------
    ' GetDataTable
    ' -----------------------------------------------------------------
    ''' <summary>
    '''  This routine queries the TouchScreenKeyboardEntry table in the VALNEVIK_RMS database
    '''  for a collection of records that match the selection criteria passed into the routine. The
    '''  routine returns a datatable containing the queried data.
    ''' </summary>
    ''' <param name="scConnection">An SqlConnection object</param>
    ''' <param name="stTransaction">An SqlTransaction object</param>
    ''' <param name="intID">typically the primary key field "ID"</param>
    ''' <returns>Typed DataTable</returns>
    ''' <remarks>
    '''  Any fields in the TouchScreenKeyboardEntry table matching the intID passed in are 
    '''  are used as selection criteria. The parameter name is assumed to be the field name.
    '''  For example, the parameter intID = 363 will return the record in the TouchScreenKeyboardEntry
    '''  table where ID=363
    ''' </remarks>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer) _
      As clsDtTouchScreenKeyboardEntry


        Try
            Dim strSQL As String = _
             "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], " & _
             "[Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] " & _
             "FROM [TouchScreenKeyboardEntry] " & _
             "WHERE [ID] = @ID"
            Using cmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                ' AddWithValue infers an int parameter from intID. When no row has this ID, the
                ' table comes back empty.
                cmCommand.Parameters.AddWithValue("@ID", intID)
                Using daSelect As New SqlDataAdapter(cmCommand)
                    Dim dtRes As New clsDtTouchScreenKeyboardEntry
                    daSelect.Fill(dtRes)

                    Return dtRes
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Rethrown unwrapped so callers still see a thread abort.
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data from " & _
             "table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
        End Try
    End Function 'GetDataTable

    ' -----------------------------------------------------------------
    ' GetDataTableSort
    ' -----------------------------------------------------------------
    ''' <summary>
    '''  This routine queries the TouchScreenKeyboardEntry table in the VALNEVIK_RMS database
    '''  for a collection of records that match the selection criteria passed into the routine. The
    '''  routine returns a datatable containing the queried data.
    ''' </summary>
    ''' <param name="scConnection">An SqlConnection object</param>
    ''' <param name="stTransaction">An SqlTransaction object</param>
    ''' <param name="intID">typically the primary key field "ID"</param>
    ''' <returns>Typed DataTable</returns>
    ''' <remarks>
    '''  Any fields in the TouchScreenKeyboardEntry table matching the intID passed in are 
    '''  are used as selection criteria. The parameter name is assumed to be the field name.
    '''  For example, the parameter intID = 363 will return the record in the TouchScreenKeyboardEntry
    '''  table where ID=363
    ''' </remarks>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer) _
      As clsDtTouchScreenKeyboardEntry


        Try
            ' CheckOrderBy runs while the string is being built, so a bad sort string throws
            ' before the command exists. Since only rows with this one ID are read, the sort
            ' affects output only when several rows share that ID.
            Dim strSQL As String = _
             "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], " & _
             "[Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] " & _
             "FROM [TouchScreenKeyboardEntry] " & _
             "WHERE [ID] = @ID" & _
             " ORDER BY " & CheckOrderBy(strOrderBy)
            Using cmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.AddWithValue("@ID", intID)
                Using daSelect As New SqlDataAdapter(cmCommand)
                    Dim dtRes As New clsDtTouchScreenKeyboardEntry
                    daSelect.Fill(dtRes)

                    Return dtRes
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboardEntry.GetDataTable: Error retrieving data from " & _
             "table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
        End Try
    End Function 'GetDataTableSort
#End Region


#Region "Dataset Retrieval Methods"


    ' -----------------------------------------------------------------
    ' GetDataSet
    ' -----------------------------------------------------------------
    ''' <summary>
    '''  This routine queries the TouchScreenKeyboardEntry table in the VALNEVIK_RMS database
    '''  for a collection of records that match the selection criteria passed into the routine. The
    '''  routine returns a dataset containing the queried data.
    ''' </summary>
    ''' <param name="scConnection">An SqlConnection object</param>
    ''' <param name="stTransaction">An SqlTransaction object</param>
    ''' <returns>Typed DataSet</returns>
    ''' <remarks>
    '''  The dataset returned by this routine contains all records from the TouchScreenKeyboardEntry
    '''  table.
    ''' </remarks>
    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction) _
      As clsDsTouchScreenKeyboardEntry


        Try
            ' No filter, so every row in the table is returned.
            Dim strSQL As String = _
             "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], " & _
             "[Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] " & _
             "FROM [TouchScreenKeyboardEntry]"
            Using cmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                Using daSelect As New SqlDataAdapter(cmCommand)
                    Dim dsRes As New clsDsTouchScreenKeyboardEntry
                    ' The source name maps to the dataset table of the same name. If the typed
                    ' dataset has no table spelled exactly "TouchScreenKeyboardEntry", Fill adds a
                    ' new untyped table instead of filling the typed one.
                    daSelect.Fill(dsRes, _
                     "TouchScreenKeyboardEntry")

                    Return dsRes
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboardEntry.GetDataSet: Error retrieving data from " & _
             "table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
        End Try
    End Function 'GetDataSet

    ' -----------------------------------------------------------------
    ' GetDataSetSort
    ' -----------------------------------------------------------------
    ''' <summary>
    '''  This routine queries the TouchScreenKeyboardEntry table in the VALNEVIK_RMS database
    '''  for a collection of records that match the selection criteria passed into the routine. The
    '''  routine returns a dataset containing the queried data.
    ''' </summary>
    ''' <param name="scConnection">An SqlConnection object</param>
    ''' <param name="stTransaction">An SqlTransaction object</param>
    ''' <returns>Typed DataSet</returns>
    ''' <remarks>
    '''  The dataset returned by this routine contains all records from the TouchScreenKeyboardEntry
    '''  table.
    ''' </remarks>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction) _
      As clsDsTouchScreenKeyboardEntry


        Try
            ' No filter, so every row is returned in the checked order.
            Dim strSQL As String = _
             "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], " & _
             "[Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] " & _
             "FROM [TouchScreenKeyboardEntry]" _
             & " ORDER BY " & CheckOrderBy(strOrderBy)
            Using cmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                Using daSelect As New SqlDataAdapter(cmCommand)
                    Dim dsRes As New clsDsTouchScreenKeyboardEntry
                    daSelect.Fill(dsRes, _
                     "TouchScreenKeyboardEntry")

                    Return dsRes
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboardEntry.GetDataSet: Error retrieving data from " & _
             "table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
        End Try
    End Function 'GetDataSetSort

    ' -----------------------------------------------------------------
    ' GetDataSet
    ' -----------------------------------------------------------------
    ''' <summary>
    '''  This routine queries the TouchScreenKeyboardEntry table in the VALNEVIK_RMS database
    '''  for a collection of records that match the selection criteria passed into the routine. The
    '''  routine returns a dataset containing the queried data.
    ''' </summary>
    ''' <param name="scConnection">An SqlConnection object</param>
    ''' <param name="stTransaction">An SqlTransaction object</param>
    ''' <param name="aspParams">
    '''  0 or more SQL parameters used for record selection. Generally, parameter names matches
    '''  field names.
    ''' </param>
    ''' <returns>Typed DataSet</returns>
    ''' <remarks>
    '''  Any fields in the TouchScreenKeyboardEntry table matching 1 or more entries specified in the array of
    '''  SqlParameters are returned in the dataset. In general parameter names should match platform names.
    '''  For example, the SqlParameter "@MyField", 363 will return all records in the TouchScreenKeyboardEntry
    '''  table where the value of MyField=363
    ''' </remarks>
    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) _
      As clsDsTouchScreenKeyboardEntry


        Try
            Dim lstSelectList As New List(Of String)

            ' Build the selection criteria
            Dim strSQL As String = _
             "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], " & _
             "[Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"
            For Each spParam As SqlParameter In aspParams

                ' Check for valid parameter names (begin with "@")
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If

                ' Exact match only: unlike GetDataSetLike, string values are compared with =, so %
                ' and _ in them are literal characters.
                lstSelectList.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & " = " & spParam.ParameterName)
            Next

            ' Add to SQL
            If lstSelectList.Count > 0 Then
                ' With no parameters the WHERE clause is left out and the whole table is read.
                strSQL &= " WHERE " & Join(lstSelectList.ToArray(), " AND ")
            End If

            ' Execute the query
            Using cmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                ' Parameter names must match the placeholders added above, which they do because
                ' those placeholders were built from these same names.
                cmCommand.Parameters.AddRange(aspParams)
                Using daSelect As New SqlDataAdapter(cmCommand)
                    Dim dsRes As New clsDsTouchScreenKeyboardEntry
                    daSelect.Fill(dsRes, _
                     "TouchScreenKeyboardEntry")

                    Return dsRes
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboardEntry.GetDataSet: Error retrieving data from " & _
             "table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
        End Try
    End Function 'GetDataSet (by SqlParameter)

    ' -----------------------------------------------------------------
    ' GetDataSetSort
    ' -----------------------------------------------------------------
    ''' <summary>
    '''  This routine queries the TouchScreenKeyboardEntry table in the VALNEVIK_RMS database
    '''  for a collection of records that match the selection criteria passed into the routine. The
    '''  routine returns a dataset containing the queried data.
    ''' </summary>
    ''' <param name="scConnection">An SqlConnection object</param>
    ''' <param name="stTransaction">An SqlTransaction object</param>
    ''' <param name="aspParams">
    '''  0 or more SQL parameters used for record selection. Generally, parameter names matches
    '''  field names.
    ''' </param>
    ''' <returns>Typed DataSet</returns>
    ''' <remarks>
    '''  Any fields in the TouchScreenKeyboardEntry table matching 1 or more entries specified in the array of
    '''  SqlParameters are returned in the dataset. In general parameter names should match platform names.
    '''  For example, the SqlParameter "@MyField", 363 will return all records in the TouchScreenKeyboardEntry
    '''  table where the value of MyField=363
    ''' </remarks>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) _
      As clsDsTouchScreenKeyboardEntry


        Try
            Dim lstSelectList As New List(Of String)

            ' Build the selection criteria
            Dim strSQL As String = _
             "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], " & _
             "[Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"
            For Each spParam As SqlParameter In aspParams

                ' Check for valid parameter names (begin with "@")
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If

                ' Exact match for every type, strings included, so wildcards here are not
                ' expanded.
                lstSelectList.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & " = " & spParam.ParameterName)
            Next

            ' Add to SQL
            If lstSelectList.Count > 0 Then
                strSQL &= " WHERE " & Join(lstSelectList.ToArray(), " AND ")
            End If
            ' The sort clause goes last, after the WHERE clause; an invalid sort string throws
            ' before any command is built.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' Execute the query
            Using cmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.AddRange(aspParams)
                Using daSelect As New SqlDataAdapter(cmCommand)
                    Dim dsRes As New clsDsTouchScreenKeyboardEntry
                    ' Rows are read into the typed table named "TouchScreenKeyboardEntry"; a
                    ' different spelling would make Fill add a separate untyped table.
                    daSelect.Fill(dsRes, _
                     "TouchScreenKeyboardEntry")

                    Return dsRes
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboardEntry.GetDataSet: Error retrieving data from " & _
             "table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
        End Try
    End Function 'GetDataSetSort (by SqlParameter)

        ' -----------------------------------------------------------------
    ' GetDataSetLike
    ' -----------------------------------------------------------------
    ''' <summary>
    '''  This routine queries the TouchScreenKeyboardEntry table in the VALNEVIK_RMS database
    '''  for a collection of records that match the selection criteria passed into the routine. The
    '''  routine returns a dataset containing the queried data.
    ''' </summary>
    ''' <param name="scConnection">An SqlConnection object</param>
    ''' <param name="stTransaction">An SqlTransaction object</param>
    ''' <param name="aspParams">
    '''  0 or more SQL parameters used for record selection. Generally, parameter names matches
    '''  field names.
    ''' </param>
    ''' <returns>Typed DataSet</returns>
    ''' <remarks>
    '''  Any fields in the TouchScreenKeyboardEntry table matching 1 or more entries specified in the array of
    '''  SqlParameters are returned in the dataset. In general parameter names should match platform names.
    '''  For example, the SqlParameter "@MyField", 363 will return all records in the TouchScreenKeyboardEntry
    '''  table where the value of MyField=363
    ''' </remarks>
    Friend Shared Function GetDataSetLike( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) _
      As clsDsTouchScreenKeyboardEntry


        Try
            Dim lstSelectList As New List(Of String)

            ' Build the selection criteria
            Dim strSQL As String = _
             "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], " & _
             "[Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"
            For Each spParam As SqlParameter In aspParams

                ' Check for valid parameter names (begin with "@")
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If

                ' A String value gets LIKE and any other type gets =. Only the type of Value
                ' decides, not SqlDbType.
                If TypeOf spParam.Value Is String Then
                    lstSelectList.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & " LIKE " & spParam.ParameterName)
                Else
                    ' DBNull and Nothing both fall through to =, which selects no NULL column
                    ' under the default ANSI_NULLS setting.
                    lstSelectList.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & " = " & spParam.ParameterName)
                End If
            Next

            ' Add to SQL
            If lstSelectList.Count > 0 Then
                strSQL &= " WHERE " & Join(lstSelectList.ToArray(), " AND ")
            End If

            ' Execute the query
            Using cmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.AddRange(aspParams)
                Using daSelect As New SqlDataAdapter(cmCommand)
                    Dim dsRes As New clsDsTouchScreenKeyboardEntry
                    ' Same table-name mapping as the other dataset fills; the name must match the
                    ' typed dataset's table exactly.
                    daSelect.Fill(dsRes, _
                     "TouchScreenKeyboardEntry")

                    Return dsRes
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboardEntry.GetDataSet: Error retrieving data from " & _
             "table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
        End Try
    End Function 'GetDataSetLike (by SqlParameter)

    ' -----------------------------------------------------------------
    ' GetDataSetLikeSort
    ' -----------------------------------------------------------------
    ''' <summary>
    '''  This routine queries the TouchScreenKeyboardEntry table in the VALNEVIK_RMS database
    '''  for a collection of records that match the selection criteria passed into the routine. The
    '''  routine returns a dataset containing the queried data.
    ''' </summary>
    ''' <param name="scConnection">An SqlConnection object</param>
    ''' <param name="stTransaction">An SqlTransaction object</param>
    ''' <param name="aspParams">
    '''  0 or more SQL parameters used for record selection. Generally, parameter names matches
    '''  field names.
    ''' </param>
    ''' <returns>Typed DataSet</returns>
    ''' <remarks>
    '''  Any fields in the TouchScreenKeyboardEntry table matching 1 or more entries specified in the array of
    '''  SqlParameters are returned in the dataset. In general parameter names should match platform names.
    '''  For example, the SqlParameter "@MyField", 363 will return all records in the TouchScreenKeyboardEntry
    '''  table where the value of MyField=363
    ''' </remarks>
    Friend Shared Function GetDataSetLikeSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) _
      As clsDsTouchScreenKeyboardEntry


        Try
            Dim lstSelectList As New List(Of String)

            ' Build the selection criteria
            Dim strSQL As String = _
             "SELECT [ID], [TouchScreenKeyboardID], [OrderPosition], [KeyCode], [Caption], " & _
             "[Color], [ColorDown], [Picture], [LastUpdated], [DBTimeStamp], [Style] FROM [TouchScreenKeyboardEntry]"
            For Each spParam As SqlParameter In aspParams

                ' Check for valid parameter names (begin with "@")
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If

                ' LIKE applies only when Value is a String, so "K%" finds every match starting
                ' with K.
                If TypeOf spParam.Value Is String Then
                    lstSelectList.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & " LIKE " & spParam.ParameterName)
                Else
                    lstSelectList.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & " = " & spParam.ParameterName)
                End If
            Next

            ' Add to SQL
            If lstSelectList.Count > 0 Then
                strSQL &= " WHERE " & Join(lstSelectList.ToArray(), " AND ")
            End If
            ' Checked and appended after the WHERE clause, as SQL requires.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' Execute the query
            Using cmCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.AddRange(aspParams)
                Using daSelect As New SqlDataAdapter(cmCommand)
                    Dim dsRes As New clsDsTouchScreenKeyboardEntry
                    daSelect.Fill(dsRes, _
                     "TouchScreenKeyboardEntry")

                    Return dsRes
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboardEntry.GetDataSet: Error retrieving data from " & _
             "table ""TouchScreenKeyboardEntry"": " & ex.Message, ex)
        End Try
    End Function 'GetDataSetLikeSort (by SqlParameter)
#End Region


#Region "Helper Methods"

    ' -----------------------------------------------------------------
    ' CheckOrderBy
    ' -----------------------------------------------------------------
    ''' <summary>
    '''  Accepts only a list of column names, each optionally followed by ASC or DESC.
    ''' </summary>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' Accepts a comma-separated list of column names, each optionally followed by ASC or DESC
        ' in any letter case. A name may hold only word characters, dots and square brackets. So
        ' "OrderPosition DESC, [Caption]" passes, while a bracketed name with a space inside, a
        ' semicolon or any other keyword fails. An empty or all-blank string also fails, because
        ' at least one name character is required. Nothing skips the check and is returned as is.
        If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, _
         "^\s*[\w\.\[\]]+(\s+(ASC|DESC))?(\s*,\s*[\w\.\[\]]+(\s+(ASC|DESC))?)*\s*$", _
         RegexOptions.IgnoreCase) Then
            ' Every caller runs this inside its own Try, so this message reaches the caller as the
            ' inner exception of that caller's wrapping ApplicationException.
            Throw New ApplicationException("Invalid sort order: " & strOrderBy)
        End If
        ' The string comes back unchanged; the check only rejects and never rewrites or quotes the
        ' names.
        Return strOrderBy
    End Function 'CheckOrderBy
#End Region

End Class
