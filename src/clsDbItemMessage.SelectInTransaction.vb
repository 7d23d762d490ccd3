Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbItemMessage

#Region "Static Functions"

  '------------------------------------------------------------------------------
  ' Static function to return a DataTable containing all records from the 
  ' "ItemMessage" table. Records are ordered according to the provided column 
  ' name(s) in the strOrderBy parameter (use the DataColumnName_* constants). 
  ' An ApplicationException is thrown on error. 
  '------------------------------------------------------------------------------
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtItemMessage
    Dim strSelect As String
    Try
      '/// Build SQL string ...
      strSelect = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] " & _
             "FROM [ItemMessage] " & _
             "ORDER BY " & strOrderBy
      '/// Create Command Object ...
      Using scCmd As New SqlCommand(strSelect, scConnection, stTransaction)
        '/// Set CommandTimeout to 15 seconds ...
        scCmd.CommandTimeout = 15
        '/// Create Data Adapter and fetch the data ...
        Using sdaAdapter As New SqlDataAdapter(scCmd)
          Dim returnValue As New clsDtItemMessage
          sdaAdapter.Fill(returnValue)
          '/// Return the Table ...
          Return returnValue
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      '/// Do nothing - let these exceptions fly ...
      Throw

    Catch exp As Exception
      ' Every failure apart from ThreadAbortException is wrapped here, with the original kept as
      ' InnerException. Callers therefore need to catch only ApplicationException. The
      ' ThreadAbortException handler must stay above this one, or that exception would be
      ' wrapped too.
      Throw New ApplicationException("clsDbItemMessage.GetDataTable: Error retrieving data from table ""ItemMessage"": " & exp.Message, exp)

    End Try
  End Function

  '------------------------------------------------------------------------------
  ' Static function to return a DataTable containing only those records from the 
  ' "ItemMessage" table as determined by the Where clause parameters. 
  ' An ApplicationException is thrown on error. 
  '------------------------------------------------------------------------------
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtItemMessage
    Dim alWhere As List(Of String)
    Dim Param As SqlParameter
    Dim strSelect As String
    Try
      '/// Build and execute select command and return DataTable ...
      alWhere = New List(Of String)
      strSelect = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] " & _
            "FROM [ItemMessage]"
      ' An empty ParamArray just skips the loop. Passing Nothing for the array itself fails here
      ' and comes back as an ApplicationException.
      For Each Param In aspParams
        ' This check runs inside the Try, so the generic handler below wraps it a second time.
        ' The caller sees this message behind the method prefix text.
        If Not Param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
        ' The column name is the parameter name with '@' trimmed from both ends. Each parameter
        ' must therefore be named after a real column: "@Title" gives "[Title] = @Title". The
        ' "@" check above guarantees the trimmed part is a name and not the marker.
        alWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
      Next
      ' With no parameters the WHERE clause is left off and every row is returned. Conditions
      ' are only ever joined with AND: two parameters give " WHERE [Title] = @Title AND
      ' [AgeLimit] = @AgeLimit".
      If alWhere.Count > 0 Then strSelect &= " WHERE " & Join(alWhere.ToArray(), " AND ")
      '/// Create Command Object ...
      Using scCmd As New SqlCommand(strSelect, scConnection, stTransaction)
        '/// Set CommandTimeout to 15 seconds ...
        scCmd.CommandTimeout = 15
        '/// Add Parameter Array to SqlCommand Parameters Collection ...
        scCmd.Parameters.AddRange(aspParams)
        '/// Create Data Adapter and fetch the data ...
        Using sdaAdapter As New SqlDataAdapter(scCmd)
          ' The caller's parameter objects were attached to this command above. A SqlParameter
          ' can belong to only one SqlParameterCollection, so handing the same objects to a
          ' later call fails when they are added.
          Dim returnValue As New clsDtItemMessage
          ' Fill opens a closed connection and closes it again, but leaves an open one open. A
          ' non-Nothing transaction needs scConnection already open and must belong to it, or
          ' the command fails on execute.
          sdaAdapter.Fill(returnValue)
          '/// Return the Table ...
          Return returnValue
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      '/// Do nothing - let these exceptions fly ...
      Throw

    Catch exp As Exception
      Throw New ApplicationException("clsDbItemMessage.GetDataTable: Error retrieving data from table ""ItemMessage"": " & exp.Message, exp)

    End Try
  End Function

  '------------------------------------------------------------------------------
  ' Static function to return a DataTable containing only those records from the 
  ' "ItemMessage" table as determined by the Where clause parameters. 
  ' Records are ordered according to the provided column 
  ' name(s) in the strOrderBy parameter (use the DataColumnName_* constants). 
  ' An ApplicationException is thrown on error. 
  '------------------------------------------------------------------------------
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtItemMessage
    Dim alWhere As List(Of String)
    Dim Param As SqlParameter
    Dim strSelect As String
    Try
      '/// Build and execute select command and return DataTable ...
      alWhere = New List(Of String)
      strSelect = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] " & _
            "FROM [ItemMessage]"
      For Each Param In aspParams
        If Not Param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
        alWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
      Next
      If alWhere.Count > 0 Then strSelect &= " WHERE " & Join(alWhere.ToArray(), " AND ")
      ' ORDER BY has to follow the WHERE clause. strOrderBy is placed into the SQL text as
      ' written, not as a parameter. An empty value leaves a bare "ORDER BY", which SQL Server
      ' rejects and which is reported as an ApplicationException.
      strSelect &= " ORDER BY " & strOrderBy
      '/// Create Command Object ...
      Using scCmd As New SqlCommand(strSelect, scConnection, stTransaction)
        '/// Set CommandTimeout to 15 seconds ...
        scCmd.CommandTimeout = 15
        '/// Add Parameter Array to SqlCommand Parameters Collection ...
        scCmd.Parameters.AddRange(aspParams)
        '/// Create Data Adapter and fetch the data ...
        Using sdaAdapter As New SqlDataAdapter(scCmd)
          Dim returnValue As New clsDtItemMessage
          sdaAdapter.Fill(returnValue)
          '/// Return the Table ...
          Return returnValue
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      '/// Do nothing - let these exceptions fly ...
      Throw

    Catch exp As Exception
      Throw New ApplicationException("clsDbItemMessage.GetDataTable: Error retrieving data from table ""ItemMessage"": " & exp.Message, exp)

    End Try
  End Function

  ''' <summary>
  ''' Returns the rows matching every parameter, with no sort order. String values are compared
  ''' with LIKE and all other values with "=". An ApplicationException is thrown on error.
  ''' </summary>
  Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtItemMessage
    Dim alWhere As List(Of String)
    Dim Param As SqlParameter
    Dim strSelect As String
    Try
      '/// Build and execute select command and return DataTable ...
      alWhere = New List(Of String)
      strSelect = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] " & _
            "FROM [ItemMessage]"
      For Each Param In aspParams
        If Not Param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
        ' The choice rests on the value's runtime type when the call is made, not on the
        ' parameter's SqlDbType. A string in a VarChar parameter and a string in an NVarChar
        ' parameter both get LIKE.
        If TypeOf Param.Value Is String Then
          ' The caller supplies any wildcards in the value. "Age%" matches titles starting with
          ' "Age". A value with no '%' or '_' behaves like an exact match. A literal '_' in the
          ' value matches any single character.
          alWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
        Else
          ' A DBNull.Value lands here. Under SQL Server's default ANSI_NULLS setting "= NULL"
          ' matches no rows, so this is not a test for empty columns.
          alWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
        End If
      Next
      If alWhere.Count > 0 Then strSelect &= " WHERE " & Join(alWhere.ToArray(), " AND ")
      '/// Create Command Object ...
      Using scCmd As New SqlCommand(strSelect, scConnection, stTransaction)
        '/// Set CommandTimeout to 15 seconds ...
        scCmd.CommandTimeout = 15
        '/// Add Parameter Array to SqlCommand Parameters Collection ...
        scCmd.Parameters.AddRange(aspParams)
        '/// Create Data Adapter and fetch the data ...
        Using sdaAdapter As New SqlDataAdapter(scCmd)
          Dim returnValue As New clsDtItemMessage
          sdaAdapter.Fill(returnValue)
          '/// Return the Table ...
          Return returnValue
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      '/// Do nothing - let these exceptions fly ...
      Throw

    Catch exp As Exception
      Throw New ApplicationException("clsDbItemMessage.GetDataTable: Error retrieving data from table ""ItemMessage"": " & exp.Message, exp)

    End Try
  End Function

  ''' <summary>
  ''' Same filtering as GetDataTableLike, with ORDER BY strOrderBy appended after the WHERE
  ''' clause. An ApplicationException is thrown on error.
  ''' </summary>
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtItemMessage
    Dim alWhere As List(Of String)
    Dim Param As SqlParameter
    Dim strSelect As String
    Try
      '/// Build and execute select command and return DataTable ...
      alWhere = New List(Of String)
      strSelect = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] " & _
            "FROM [ItemMessage]"
      For Each Param In aspParams
        If Not Param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
        If TypeOf Param.Value Is String Then
          alWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
        Else
          alWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
        End If
      Next
      If alWhere.Count > 0 Then strSelect &= " WHERE " & Join(alWhere.ToArray(), " AND ")
      ' As in the other sorted overloads, strOrderBy goes into the SQL text as written and must
      ' not be empty.
      strSelect &= " ORDER BY " & strOrderBy
      '/// Create Command Object ...
      Using scCmd As New SqlCommand(strSelect, scConnection, stTransaction)
        '/// Set CommandTimeout to 15 seconds ...
        scCmd.CommandTimeout = 15
        '/// Add Parameter Array to SqlCommand Parameters Collection ...
        scCmd.Parameters.AddRange(aspParams)
        '/// Create Data Adapter and fetch the data ...
        Using sdaAdapter As New SqlDataAdapter(scCmd)
          Dim returnValue As New clsDtItemMessage
          sdaAdapter.Fill(returnValue)
          '/// Return the Table ...
          Return returnValue
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      '/// Do nothing - let these exceptions fly ...
      Throw

    Catch exp As Exception
      Throw New ApplicationException("clsDbItemMessage.GetDataTable: Error retrieving data from table ""ItemMessage"": " & exp.Message, exp)

    End Try
  End Function

  ''' <summary>
  ''' Returns the rows whose ID equals intID, ordered by strOrderBy. An Integer fourth argument
  ''' binds to this overload rather than the ParamArray one, because an Integer does not convert
  ''' to SqlParameter.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                      ByVal scConnection As SqlConnection, _
                                      ByVal stTransaction As SqlTransaction, _
                                      ByVal intID As Integer) _
                                     As clsDtItemMessage
    Dim strSelect As String
    Try
      '/// Build and execute select command and return DataTable ...
      strSelect = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] " & _
            "FROM [ItemMessage] WHERE [ID] = @ID ORDER BY " & strOrderBy

      '/// Create Command Object ...
      Using scCmd As New SqlCommand(strSelect, scConnection, stTransaction)
        '/// Set CommandTimeout to 15 seconds ...
        scCmd.CommandTimeout = 15
        '/// Add ID Parameter to SqlCommand Parameters Collection ...
        scCmd.Parameters.AddWithValue("@ID", intID)
        '/// Create Data Adapter and fetch the data ...
        Using sdaAdapter As New SqlDataAdapter(scCmd)
          ' No matching ID yields an empty table, not Nothing and not an exception.
          Dim returnValue As New clsDtItemMessage
          sdaAdapter.Fill(returnValue)
          '/// Return the Table ...
          Return returnValue
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      '/// Do nothing - let these exceptions fly ...
      Throw

    Catch exp As Exception
      Throw New ApplicationException("clsDbItemMessage.GetDataTable: Error retrieving data from table ""ItemMessage"": " & exp.Message, exp)

    End Try
  End Function


  ''' <summary>
  ''' Returns the rows whose ID equals intID, unsorted. An ApplicationException is thrown on
  ''' error.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                  ByVal stTransaction As SqlTransaction, _
                                  ByVal intID As Integer) _
                                 As clsDtItemMessage
    Dim strSelect As String
    Try
      '/// Build and execute select command and return DataTable ...
      strSelect = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] " & _
            "FROM [ItemMessage] WHERE [ID] = @ID"

      '/// Create Command Object ...
      Using scCmd As New SqlCommand(strSelect, scConnection, stTransaction)
        '/// Set CommandTimeout to 15 seconds ...
        scCmd.CommandTimeout = 15
        '/// Add ID Parameter to SqlCommand Parameters Collection ...
        scCmd.Parameters.AddWithValue("@ID", intID)
        '/// Create Data Adapter and fetch the data ...
        Using sdaAdapter As New SqlDataAdapter(scCmd)
          ' An ID with no row yields an empty table. Callers must check Rows.Count rather than
          ' expect an error.
          Dim returnValue As New clsDtItemMessage
          sdaAdapter.Fill(returnValue)
          '/// Return the Table ...
          Return returnValue
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      '/// Do nothing - let these exceptions fly ...
      Throw

    Catch exp As Exception
      Throw New ApplicationException("clsDbItemMessage.GetDataTable: Error retrieving data from table ""ItemMessage"": " & exp.Message, exp)

    End Try
  End Function

  '------------------------------------------------------------------------------
  ' Static function to return a DataSet containing all records from the 
  ' "ItemMessage" table. An ApplicationException is thrown on error. 
  '------------------------------------------------------------------------------
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsItemMessage
    Dim strSelect As String
    Try
      '/// Build SQL string ...
      strSelect = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] " & _
             "FROM [ItemMessage]"
      '/// Create Command Object ...
      Using scCmd As New SqlCommand(strSelect, scConnection, stTransaction)
        '/// Set CommandTimeout to 15 seconds ...
        scCmd.CommandTimeout = 15
        '/// Create Data Adapter and fetch the data ...
        Using sdaAdapter As New SqlDataAdapter(scCmd)
          Dim returnValue As New clsDsItemMessage
          ' The name "ItemMessage" maps the result into the typed data set's table of that name.
          ' A different name would make Fill create a separate untyped table and leave the typed
          ' one empty.
          sdaAdapter.Fill(returnValue, "ItemMessage")
          '/// Return the DataSet ...
          Return returnValue
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      '/// Do nothing - let these exceptions fly ...
      Throw

    Catch exp As Exception
      Throw New ApplicationException("clsDbItemMessage.GetDataSet: Error retrieving data from table ""ItemMessage"": " & exp.Message, exp)

    End Try
  End Function

  '------------------------------------------------------------------------------
  ' Static function to return a DataSet containing all records from the 
  ' "ItemMessage" table. Records are ordered according to the provided column 
  ' name(s) in the strOrderBy parameter (use the DataColumnName_* constants). 
  ' An ApplicationException is thrown on error. 
  '------------------------------------------------------------------------------
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsItemMessage
    Dim strSelect As String

    Try
      ' strOrderBy is appended to the SQL text as written. An empty value leaves a bare "ORDER
      ' BY", which is reported as an ApplicationException.
      strSelect = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] " & _
             "FROM [ItemMessage] ORDER BY " & strOrderBy

      '/// Create Command Object ...
      Using scCmd As New SqlCommand(strSelect, scConnection, stTransaction)
        '/// Set CommandTimeout to 15 seconds ...
        scCmd.CommandTimeout = 15
        '/// Create Data Adapter and fetch the data ...
        Using sdaAdapter As New SqlDataAdapter(scCmd)
          Dim returnValue As New clsDsItemMessage
          sdaAdapter.Fill(returnValue, "ItemMessage")
          '/// Return the DataSet ...
          Return returnValue
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      '/// Do nothing - let these exceptions fly ...
      Throw

    Catch exp As Exception
      Throw New ApplicationException("clsDbItemMessage.GetDataSet: Error retrieving data from table ""ItemMessage"": " & exp.Message, exp)

    End Try
  End Function

  '------------------------------------------------------------------------------
  ' Static function to return a DataSet containing only those records from the 
  ' "ItemMessage" table as determined by the Where clause parameters. 
  ' An ApplicationException is thrown on error. 
  '------------------------------------------------------------------------------
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsItemMessage
    Dim alWhere As List(Of String)
    Dim Param As SqlParameter
    Dim strSelect As String

    Try
      '/// Build and execute select command and return DataSet ...
      alWhere = New List(Of String)
      strSelect = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] " & _
            "FROM [ItemMessage]"
      For Each Param In aspParams
        If Not Param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
        alWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
      Next
      ' As in GetDataTable, no parameters means no WHERE clause and every row. Several
      ' parameters are joined with AND.
      If alWhere.Count > 0 Then strSelect &= " WHERE " & Join(alWhere.ToArray(), " AND ")
      '/// Create Command Object ...
      Using scCmd As New SqlCommand(strSelect, scConnection, stTransaction)
        '/// Set CommandTimeout to 15 seconds ...
        scCmd.CommandTimeout = 15
        '/// Add Parameter Array to SqlCommand Parameters Collection ...
        scCmd.Parameters.AddRange(aspParams)
        '/// Create Data Adapter and fetch the data ...
        Using sdaAdapter As New SqlDataAdapter(scCmd)
          Dim returnValue As New clsDsItemMessage
          sdaAdapter.Fill(returnValue, "ItemMessage")
          '/// Return the DataSet ...
          Return returnValue
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      '/// Do nothing - let these exceptions fly ...
      Throw

    Catch exp As Exception
      Throw New ApplicationException("clsDbItemMessage.GetDataSet: Error retrieving data from table ""ItemMessage"": " & exp.Message, exp)

    End Try
  End Function

  '------------------------------------------------------------------------------
  ' Static function to return a DataSet containing only those records from the 
  ' "ItemMessage" table as determined by the Where clause parameters. 
  ' Records are ordered according to the provided column 
  ' name(s) in the strOrderBy parameter (use the DataColumnName_* constants). 
  ' An ApplicationException is thrown on error. 
  '------------------------------------------------------------------------------
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsItemMessage
    Dim alWhere As List(Of String)
    Dim Param As SqlParameter
    Dim strSelect As String
    Try
      '/// Build and execute select command and return DataSet ...
      alWhere = New List(Of String)
      strSelect = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] " & _
            "FROM [ItemMessage]"
      For Each Param In aspParams
        If Not Param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
        alWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
      Next
      ' The WHERE clause is completed before ORDER BY is added below, because SQL Server
      ' requires that order.
      If alWhere.Count > 0 Then strSelect &= " WHERE " & Join(alWhere.ToArray(), " AND ")
      strSelect &= " ORDER BY " & strOrderBy
      '/// Create Command Object ...
      Using scCmd As New SqlCommand(strSelect, scConnection, stTransaction)
        '/// Set CommandTimeout to 15 seconds ...
        scCmd.CommandTimeout = 15
        '/// Add Parameter Array to SqlCommand Parameters Collection ...
        scCmd.Parameters.AddRange(aspParams)
        '/// Create Data Adapter and fetch the data ...
        Using sdaAdapter As New SqlDataAdapter(scCmd)
          Dim returnValue As New clsDsItemMessage
          sdaAdapter.Fill(returnValue, "ItemMessage")
          '/// Return the DataSet ...
          Return returnValue
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      '/// Do nothing - let these exceptions fly ...
      Throw

    Catch exp As Exception
      Throw New ApplicationException("clsDbItemMessage.GetDataSet: Error retrieving data from table ""ItemMessage"": " & exp.Message, exp)

    End Try
  End Function

  '------------------------------------------------------------------------------
  ' Static function to return a DataSet containing only those records from the 
  ' "ItemMessage" table as determined by the Where clause parameters. 
  ' String parameter values are matched with the "LIKE" keyword, 
  ' all other values with "=". 
  ' An ApplicationException is thrown on error. 
  '------------------------------------------------------------------------------
  Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsItemMessage
    Dim alWhere As List(Of String)
    Dim Param As SqlParameter
    Dim strSelect As String

    Try
      '/// Build and execute select command and return DataSet ...
      alWhere = New List(Of String)
      strSelect = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] " & _
            "FROM [ItemMessage]"
      For Each Param In aspParams
        If Not Param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
        ' Only string values get LIKE. Numeric filters such as AgeLimit are always compared with
        ' "=".
        If TypeOf Param.Value Is String Then
          alWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
        Else
          alWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
        End If
      Next
      If alWhere.Count > 0 Then strSelect &= " WHERE " & Join(alWhere.ToArray(), " AND ")
      '/// Create Command Object ...
      Using scCmd As New SqlCommand(strSelect, scConnection, stTransaction)
        '/// Set CommandTimeout to 15 seconds ...
        scCmd.CommandTimeout = 15
        '/// Add Parameter Array to SqlCommand Parameters Collection ...
        scCmd.Parameters.AddRange(aspParams)
        '/// Create Data Adapter and fetch the data ...
        Using sdaAdapter As New SqlDataAdapter(scCmd)
          Dim returnValue As New clsDsItemMessage
          ' The table name must match the typed data set's "ItemMessage" table for the rows to
          ' land in it.
          sdaAdapter.Fill(returnValue, "ItemMessage")
          '/// Return the DataSet ...
          Return returnValue
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      '/// Do nothing - let these exceptions fly ...
      Throw

    Catch exp As Exception
      Throw New ApplicationException("clsDbItemMessage.GetDataSet: Error retrieving data from table ""ItemMessage"": " & exp.Message, exp)

    End Try
  End Function


#End Region

End Class
