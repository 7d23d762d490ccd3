Option Strict Off
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbVoucher

#Region " Public Shared Methods "

#Region " GetDataSet Methods "

  ''' <summary>
  ''' Unordered select of records in table into set. Criteria determined by SqlParameter set.
  ''' </summary>
  ''' <param name="scConnection"></param>
  ''' <param name="aspParams">Set of sql parameters to determine select criteria. Must have same name as column in table with leading '@' char.</param>
  ''' <remarks>For every SqlParameter, a criteria of '[parameterName] = @parameterValue joint with 'AND's is set as select conditions.</remarks>
Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsVoucher
  Try
    Dim listParams As New List(Of String)
    Dim strCommand As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"
    For Each spParam As SqlParameter In aspParams
      ' This check runs before any SQL is sent. The exception it throws is caught by the handler
      ' below and wrapped again with the data-retrieval message.
      If Not spParam.ParameterName.StartsWith("@") Then
        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
      End If
      ' The column name is the parameter name with '@' trimmed from both ends, and the same name
      ' is the placeholder. "@StoreID" gives "[StoreID] = @StoreID", so the name must match a
      ' Voucher column exactly or the query fails.
      listParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
    Next
    ' With no parameters there is no WHERE clause and the whole Voucher table is returned.
    If listParams.Count > 0 Then strCommand &= " WHERE " & Join(listParams.ToArray(), " AND ")

    Using cmdSelect As New SqlCommand(strCommand, scConnection)
      ' Fifteen seconds for the whole Fill, which is shorter than the SqlCommand default of 30. A
      ' timeout comes back wrapped as an ApplicationException.
      cmdSelect.CommandTimeout = 15
      ' The caller's SqlParameter objects go into this command as they are. A SqlParameter can sit
      ' in only one SqlParameterCollection at a time, so callers should build new parameters for
      ' each call rather than reuse instances they passed before.
      cmdSelect.Parameters.AddRange(aspParams)
      Using daSelect As New SqlDataAdapter(cmdSelect)
        GetDataSet = New clsDsVoucher
        ' Fill opens the connection if it is closed and closes it again afterwards; an open
        ' connection is left open.
        daSelect.Fill(GetDataSet, "Voucher")
      End Using
    End Using
  Catch thrError As System.Threading.ThreadAbortException
    ' The abort is rethrown as is so it is not wrapped as an ApplicationException by the handler
    ' below.
    Throw
  Catch ex As Exception
    ' The original exception is kept as InnerException, so timeouts and SQL errors can still be
    ' told apart.
    Throw New ApplicationException("clsDbVoucher.GetDataSet: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
  End Try
End Function

  ''' <summary>
  ''' Ordered select of records in table into set. Criteria determined by SqlParameter set.
  ''' </summary>
  ''' <param name="scConnection"></param>
  ''' <param name="aspParams">Set of sql parameters to determine select criteria. Must have same name as column in table with leading '@' char.</param>
  ''' <remarks>For every SqlParameter, a criteria of '[parameterName] = @parameterValue joint with 'AND's is set as select conditions.</remarks>
Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsVoucher
    Try
      Dim listParams As New List(Of String)
      Dim strCommand As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        listParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If listParams.Count > 0 Then strCommand &= " WHERE " & Join(listParams.ToArray(), " AND ")
      ' strOrderBy is inserted as SQL text after WHERE. It must be a valid ORDER BY list such as
      ' "[ExpirationDate] DESC, [ID]"; an empty string leaves "ORDER BY" with no list and the
      ' query fails.
      strCommand &= " ORDER BY " & strOrderBy

      Using cmdSelect As New SqlCommand(strCommand, scConnection)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using daSelect As New SqlDataAdapter(cmdSelect)
          GetDataSetSort = New clsDsVoucher
          daSelect.Fill(GetDataSetSort, "Voucher")
        End Using
      End Using
    Catch thrError As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataSet: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
  End Try
End Function

  ''' <summary>
  ''' Unordered select of records in table into set. Criteria determined by SqlParameter set.
  ''' </summary>
  ''' <param name="scConnection"></param>
  ''' <param name="aspParams">Set of sql parameters to determine select criteria. Must have same name as column in table with leading '@' char.</param>
  ''' <remarks>
  ''' For every SqlParameter, a criteria joint with 'AND's is set as select conditions. For every SqlParameter with a String Value, ' LIKE @parameterValue'
  ''' is set; otherwise ' = @parameterValue' is used for the parameter criteria.
  ''' </remarks>
Friend Overloads Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsVoucher
    Try
      Dim listParams As New List(Of String)
      Dim strCommand As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' LIKE or = is chosen from the runtime type of Value, not from SqlDbType. A String gets
        ' LIKE, and the caller supplies any % or _ wildcards; with none it matches the whole
        ' value, e.g. "@Number" = "GV%" gives "[Number] LIKE @Number". A Nothing or DBNull value
        ' takes the = branch, which matches no rows while ANSI_NULLS is on.
        If TypeOf (spParam.Value) Is String Then
          listParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          listParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If listParams.Count > 0 Then strCommand &= " WHERE " & Join(listParams.ToArray(), " AND ")

      Using cmdSelect As New SqlCommand(strCommand, scConnection)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using daSelect As New SqlDataAdapter(cmdSelect)
          GetDataSetLike = New clsDsVoucher
          daSelect.Fill(GetDataSetLike, "Voucher")
        End Using
      End Using
    Catch thrError As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataSet: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
  End Try
End Function

  ''' <summary>
  ''' Ordered select of records in table into set. Criteria determined by SqlParameter set.
  ''' </summary>
  ''' <param name="scConnection"></param>
  ''' <param name="aspParams">Set of sql parameters to determine select criteria. Must have same name as column in table with leading '@' char.</param>
  ''' <remarks>
  ''' For every SqlParameter, a criteria joint with 'AND's is set as select conditions. For every SqlParameter with a String Value, ' LIKE @parameterValue'
  ''' is set; otherwise ' = @parameterValue' is used for the parameter criteria.
  ''' </remarks>
Friend Overloads Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsVoucher
    Try
      Dim listParams As New List(Of String)
      Dim strCommand As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Same LIKE or = rule as GetDataSetLike: String values use LIKE with caller-supplied
        ' wildcards.
        If TypeOf (spParam.Value) Is String Then
          listParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          listParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If listParams.Count > 0 Then strCommand &= " WHERE " & Join(listParams.ToArray(), " AND ")
      ' Same ORDER BY rule as GetDataSetSort: strOrderBy must be a valid, non-empty ORDER BY list.
      strCommand &= " ORDER BY " & strOrderBy

      Using cmdSelect As New SqlCommand(strCommand, scConnection)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using daSelect As New SqlDataAdapter(cmdSelect)
          GetDataSetLikeSort = New clsDsVoucher
          daSelect.Fill(GetDataSetLikeSort, "Voucher")
        End Using
      End Using
    Catch thrError As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbVoucher.GetDataSet: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
  End Try
End Function

  ''' <summary>
  ''' Unordered select of records in table into set. Criteria determined by clsID.
  ''' </summary>
  ''' <param name="scConnection"></param>
  ''' <param name="intID">Value for clsID.</param>
Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
ByVal intID As Integer) As clsDsVoucher
  Try
    Const CS_COMMAND As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher] WHERE [ID] = @ID"
    Using cmdSelect As New SqlCommand(CS_COMMAND, scConnection)
      cmdSelect.CommandTimeout = 15
      ' AddWithValue infers an int parameter from intID, which matches the comparison on [ID].
      cmdSelect.Parameters.AddWithValue("@ID", intID)
      Using daSelect As New SqlDataAdapter(cmdSelect)
        GetDataSet = New clsDsVoucher
        daSelect.Fill(GetDataSet, "Voucher")
      End Using
    End Using
  Catch thrError As System.Threading.ThreadAbortException
    Throw
  Catch ex As Exception
    Throw New ApplicationException("clsDbVoucher.GetDataSet: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
  End Try
End Function

  ''' <summary>
  ''' Ordered select of records in table into set. Criteria determined by clsID.
  ''' </summary>
  ''' <param name="scConnection"></param>
  ''' <param name="intID">Value for clsID.</param>
Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
ByVal intID As Integer) As clsDsVoucher
  Try
    ' strOrderBy follows WHERE [ID] = @ID, so it orders only the rows with that ID and must be a
    ' valid ORDER BY list.
    Dim strCommand As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher] WHERE [ID] = @ID ORDER BY " _
      & strOrderBy
    Using cmdSelect As New SqlCommand(strCommand, scConnection)
      cmdSelect.CommandTimeout = 15
      cmdSelect.Parameters.AddWithValue("@ID", intID)
      Using daSelect As New SqlDataAdapter(cmdSelect)
        GetDataSetSort = New clsDsVoucher
        daSelect.Fill(GetDataSetSort, "Voucher")
      End Using
    End Using
  Catch thrError As System.Threading.ThreadAbortException
    Throw
  Catch ex As Exception
    Throw New ApplicationException("clsDbVoucher.GetDataSet: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
  End Try
End Function

#End Region

  ''' <summary>
  ''' Select record in table with clsID into set.
  ''' </summary>
  ''' <param name="scConnection"></param>
  ''' <param name="intID">Value for clsID. Refers to unique record.</param>
  ''' <remarks>The set may contain not more than one record as a result of the select.</remarks>
Friend Overloads Shared Function GetRecord(ByVal scConnection As SqlConnection, _
ByVal intID As Integer) As clsDsVoucher
  ' Same query as GetDataSet by ID. The set is empty when the ID is not found, and nothing here
  ' checks how many rows came back.
  Try
    Const CS_COMMAND As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher] WHERE [ID] = @ID"
    Using cmdSelect As New SqlCommand(CS_COMMAND, scConnection)
      cmdSelect.CommandTimeout = 15
      cmdSelect.Parameters.AddWithValue("@ID", intID)
      Using daSelect As New SqlDataAdapter(cmdSelect)
        GetRecord = New clsDsVoucher
        daSelect.Fill(GetRecord, "Voucher")
      End Using
    End Using
  Catch thrError As System.Threading.ThreadAbortException
    Throw
  Catch ex As Exception
    Throw New ApplicationException("clsDbVoucher.GetRecord: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
  End Try
End Function

  ''' <summary>
  ''' Select record in table matching tha sql parameters into set.
  ''' </summary>
  ''' <param name="scConnection"></param>
  ''' <param name="aspParams">Set of sql parameters to determine select criteria. Must have same name as column in table with leading '@' char.</param>
  ''' <remarks>For every SqlParameter, a criteria of '[parameterName] = @parameterValue joint with 'AND's is set as select conditions.</remarks>
Friend Overloads Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsVoucher
  ' Despite the name, nothing limits the result to one row; every row matching all parameters is
  ' filled into the set.
  Try
    Dim listParams As New List(Of String)
    Dim strCommand As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"
    ' Build WHERE clause from params
    For Each spParam As SqlParameter In aspParams
      If Not spParam.ParameterName.StartsWith("@") Then
        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
      End If
      listParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
    Next
    If listParams.Count > 0 Then strCommand &= " WHERE " & Join(listParams.ToArray(), " AND ")

    Using cmdSelect As New SqlCommand(strCommand, scConnection)
      cmdSelect.CommandTimeout = 15
      cmdSelect.Parameters.AddRange(aspParams)
      Using daSelect As New SqlDataAdapter(cmdSelect)
        GetRecord = New clsDsVoucher
        daSelect.Fill(GetRecord, "Voucher")
      End Using
    End Using
  Catch thrError As System.Threading.ThreadAbortException
    Throw
  Catch ex As Exception
    Throw New ApplicationException("clsDbVoucher.GetRecord: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
  End Try
End Function

  ''' <summary>
  ''' Select record in table matching tha sql parameters into set.
  ''' </summary>
  ''' <param name="scConnection"></param>
  ''' <param name="aspParams">Set of sql parameters to determine select criteria. Must have same name as column in table with leading '@' char.</param>
  ''' <remarks>
  ''' For every SqlParameter, a criteria joint with 'AND's is set as select conditions. For every SqlParameter with a String Value, ' LIKE @parameterValue'
  ''' is set; otherwise ' = @parameterValue' is used for the parameter criteria.
  ''' </remarks>
Friend Overloads Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsVoucher
  Try
    Dim listParams As New List(Of String)
    Dim strCommand As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"
    For Each spParam As SqlParameter In aspParams
      If Not spParam.ParameterName.StartsWith("@") Then
        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
      End If
      ' Same LIKE or = rule as GetDataSetLike, but the whole match set is returned, not one row.
      If TypeOf (spParam.Value) Is String Then
        listParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
      Else
        listParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      End If
    Next
    If listParams.Count > 0 Then strCommand &= " WHERE " & Join(listParams.ToArray(), " AND ")

    Using cmdSelect As New SqlCommand(strCommand, scConnection)
      cmdSelect.CommandTimeout = 15
      cmdSelect.Parameters.AddRange(aspParams)
      Using daSelect As New SqlDataAdapter(cmdSelect)
        GetRecordLike = New clsDsVoucher
        daSelect.Fill(GetRecordLike, "Voucher")
      End Using
    End Using
  Catch thrError As System.Threading.ThreadAbortException
    Throw
  Catch ex As Exception
    Throw New ApplicationException("clsDbVoucher.GetRecord: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
  End Try
End Function

  ''' <summary>
  ''' Get first record in table, matching conditions set by sql params and return it in a strongly typed data row.
  ''' </summary>
  ''' <returns>Instance of clsDrVoucher.</returns>
  ''' <remarks>
  ''' In sql params: insert normal values of a row in column name/value pairs. For every SqlParameter, 
  ''' a criteria joint with 'AND's is set as select conditions. For every SqlParameter with a String Value, ' LIKE @parameterValue'
  ''' is set; otherwise ' = @parameterValue' is used for the parameter criteria. This is the most fexible of data retrieval methods.
  ''' </remarks>
Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbVoucher.clsDrVoucher
  ' The result stays Nothing when no row matches or aspParams is empty and the table has no rows,
  ' so callers must test for Nothing before use.
  GetDataRowLike = Nothing
  Try
    Dim listParams As New List(Of String)
    Dim strCommand As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"
    For Each spParam As SqlParameter In aspParams
      If Not spParam.ParameterName.StartsWith("@") Then
        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
      End If
      ' Same LIKE or = rule as GetDataSetLike: String values use LIKE with caller-supplied
      ' wildcards.
      If TypeOf (spParam.Value) Is String Then
        listParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
      Else
        listParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      End If
    Next
    If listParams.Count > 0 Then strCommand &= " WHERE " & Join(listParams.ToArray(), " AND ")

    ' The transaction is passed through so the select runs inside it. SqlCommand throws if the
    ' connection has a pending transaction the command was not given. Nothing is accepted when no
    ' transaction is open.
    Using cmdSelect As New SqlCommand(strCommand, scConnection, stTransaction)
      cmdSelect.CommandTimeout = 15
      cmdSelect.Parameters.AddRange(aspParams)
      Using daSelect As New SqlDataAdapter(cmdSelect)
        Using dtVoucher As New clsDtVoucher
          daSelect.Fill(dtVoucher)
          ' All matching rows are read into the table, since there is no TOP, but only the first
          ' is returned. With no ORDER BY, which row is first is up to SQL Server.
          If dtVoucher.Rows.Count > 0 Then
            ' DirectCast throws if the row is not a clsDrVoucher, and the handler below wraps that
            ' error.
            GetDataRowLike = DirectCast(dtVoucher.Rows(0), clsDrVoucher)
          End If
        End Using
      End Using
    End Using
  Catch thrError As System.Threading.ThreadAbortException
    Throw
  Catch ex As Exception
    Throw New ApplicationException("clsDbVoucher.GetDataRow: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
  End Try
End Function

  ''' <summary>
  ''' Get first record in table, matching conditions set by sql params and return it in a strongly typed data row.
  ''' </summary>
  ''' <returns>Instance of clsDrVoucher.</returns>
  ''' <remarks>For every SqlParameter, a criteria joint with 'AND's is set as select conditions. In sql params: insert normal values of a row in column name/value pairs.</remarks>
Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDbVoucher.clsDrVoucher
  ' The result stays Nothing when no row matches, so callers must test for Nothing.
  GetDataRow = Nothing
  Try
    Dim listParams As New List(Of String)
    Dim strCommand As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"
    ' Build WHERE clause from params
    For Each spParam As SqlParameter In aspParams
      If Not spParam.ParameterName.StartsWith("@") Then
        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
      End If
      listParams.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
    Next
    If listParams.Count > 0 Then strCommand &= " WHERE " & Join(listParams.ToArray(), " AND ")

    ' Same transaction rule as GetDataRowLike: pass the open transaction, or Nothing when there is
    ' none.
    Using cmdSelect As New SqlCommand(strCommand, scConnection, stTransaction)
      cmdSelect.CommandTimeout = 15
      cmdSelect.Parameters.AddRange(aspParams)
      Using daSelect As New SqlDataAdapter(cmdSelect)
        Using dtVoucher As New clsDtVoucher
          daSelect.Fill(dtVoucher)
          ' Every matching row is fetched, but only the first is returned, and with no ORDER BY
          ' its choice is up to SQL Server.
          If dtVoucher.Rows.Count > 0 Then
            GetDataRow = DirectCast(dtVoucher.Rows(0), clsDrVoucher)
          End If
        End Using
      End Using
    End Using
  Catch thrError As System.Threading.ThreadAbortException
    Throw
  Catch ex As Exception
    Throw New ApplicationException("clsDbVoucher.GetDataRow: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
  End Try
End Function

  ''' <summary>
  ''' Get first record in table, and return it in a strongly typed data row.
  ''' </summary>
  ''' <returns>Instance of clsDrVoucher.</returns>
  ''' <remarks>Method does NOT return first record inserted into table, for that you need a 'DateInserted' field!</remarks>
Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDbVoucher.clsDrVoucher
  ' With no criteria the whole table is read to return one row, and the result is Nothing when the
  ' table is empty.
  GetDataRow = Nothing
  Try
    Const CS_COMMAND As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"
    Using cmdSelect As New SqlCommand(CS_COMMAND, scConnection, stTransaction)
      cmdSelect.CommandTimeout = 15
      Using daSelect As New SqlDataAdapter(cmdSelect)
        Using dtVoucher As New clsDtVoucher
          daSelect.Fill(dtVoucher)
          If dtVoucher.Rows.Count > 0 Then
            GetDataRow = DirectCast(dtVoucher.Rows(0), clsDrVoucher)
          End If
        End Using
      End Using
    End Using
  Catch thrError As System.Threading.ThreadAbortException
    Throw
  Catch ex As Exception
    Throw New ApplicationException("clsDbVoucher.GetDataRow: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
  End Try
End Function

#End Region

End Class
