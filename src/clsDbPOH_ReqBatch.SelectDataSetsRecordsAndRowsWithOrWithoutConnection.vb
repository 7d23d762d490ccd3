' Reads rows of the POH_ReqBatch table (ID, LastUpdated, Code, Name, Inactive) into the typed
' dataset clsDsPOH_ReqBatch or a single typed row clsDrPOH_ReqBatch. Most overloads turn a
' ParamArray of SqlParameter into a WHERE clause, one equality or LIKE test per parameter joined
' with AND, and then bind those same parameter objects to the command. The dataset functions open
' and dispose their own connection from Settings.RmsConnectionString. The row functions run on a
' connection the caller supplies and leaves open. Every method rethrows ThreadAbortException
' unchanged and wraps any other failure in an ApplicationException that keeps the original as its
' inner exception.
Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbPOH_ReqBatch


#Region " Methods "

#Region " DataSet Functions "

  Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsPOH_ReqBatch
    Try

      ' Retrieve records from database as a dataset - appropriate fields only

      ' Build condition from parameter array
      Dim lstConditionList As New List(Of String)
      Dim strSql As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

      For Each spParam As SqlParameter In aspParams
        ' The '@' check runs inside the Try, so this ApplicationException is caught by the general
        ' handler below and wrapped a second time, with its text appended to the outer message.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Trim removes '@' characters from both ends, leaving the bare column name in brackets.
        ' The name is put into the SQL text, while the value travels only through the bound
        ' parameter.
        lstConditionList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If lstConditionList.Count > 0 Then
        ' Conditions are combined with AND only: two parameters such as @Code and @Inactive must
        ' both match.
        strSql &= " WHERE " & Join(lstConditionList.ToArray, " AND ")
      End If

      ' Setup the connection and dataadapter
      Using scConnection As New SqlConnection(Settings.RmsConnectionString), scCommand As New SqlCommand(strSql, scConnection), daAdapter As New SqlDataAdapter(scCommand)
        ' A connection must be set up before Fill is called. CommandTimeout may still be set after
        ' Open, because it only applies when the command executes.
        scConnection.Open()
        scCommand.CommandTimeout = 15 '15 seconds
        ' The caller's own SqlParameter instances are attached here. An SqlParameter can belong to
        ' only one parameter collection at a time, so these objects are tied to this command
        ' rather than copied.
        scCommand.Parameters.AddRange(aspParams)
        Dim dsData As New clsDsPOH_ReqBatch
        ' The table name passed to Fill must match the typed table in clsDsPOH_ReqBatch so that
        ' the rows land in it. An unmatched name makes the adapter add a separate untyped table.
        daAdapter.Fill(dsData, "POH_ReqBatch")
        scConnection.Close()
        Return dsData
      End Using

    Catch exp As System.Threading.ThreadAbortException
      ' Rethrown unchanged, so an aborting thread is not hidden inside an ApplicationException.
      Throw
    Catch exp As Exception
      ' Keeps the original exception as InnerException, so SqlException details such as error
      ' numbers stay available to callers.
      Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataSet: Error retrieving data from table ""POH_ReqBatch"": " & exp.Message, exp)
    End Try
  End Function

  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOH_ReqBatch
    Try

      ' Retrieve records from database as a dataset - appropriate fields only

      ' Build condition from parameter array
      Dim lstConditionList As New List(Of String)
      Dim strSql As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        lstConditionList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If lstConditionList.Count > 0 Then
        strSql &= " WHERE " & Join(lstConditionList.ToArray, " AND ")
      End If
      ' The ORDER BY goes after the WHERE so that the clauses stay in valid SQL order. It is
      ' appended even when no conditions were built.
      strSql &= " ORDER BY " & strOrderBy

      ' Setup the connection and dataadapter
      Using scConnection As New SqlConnection(Settings.RmsConnectionString), scCommand As New SqlCommand(strSql, scConnection), daAdapter As New SqlDataAdapter(scCommand)
        scConnection.Open()
        scCommand.CommandTimeout = 15 '15 seconds
        scCommand.Parameters.AddRange(aspParams)
        Dim dsData As New clsDsPOH_ReqBatch
        daAdapter.Fill(dsData, "POH_ReqBatch")
        scConnection.Close()
        Return dsData
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataSet: Error retrieving data from table ""POH_ReqBatch"": " & exp.Message, exp)
    End Try
  End Function

  Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsPOH_ReqBatch
    Try

      ' Retrieve records from database as a dataset - appropriate fields only

      ' Build condition from parameter array
      Dim lstConditionList As New List(Of String)
      Dim strSql As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Only a .NET String value selects LIKE. Integer, Boolean, Date, Nothing or DBNull values
        ' fall through to "=". For example, @Inactive = False gives "[Inactive] = @Inactive".
        If TypeOf spParam.Value Is String Then
          lstConditionList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstConditionList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If lstConditionList.Count > 0 Then
        strSql &= " WHERE " & Join(lstConditionList.ToArray, " AND ")
      End If

      ' Setup the connection and dataadapter
      Using scConnection As New SqlConnection(Settings.RmsConnectionString), scCommand As New SqlCommand(strSql, scConnection), daAdapter As New SqlDataAdapter(scCommand)
        scConnection.Open()
        scCommand.CommandTimeout = 15 '15 seconds
        scCommand.Parameters.AddRange(aspParams)
        Dim dsData As New clsDsPOH_ReqBatch
        daAdapter.Fill(dsData, "POH_ReqBatch")
        scConnection.Close()
        Return dsData
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataSet: Error retrieving data from table ""POH_ReqBatch"": " & exp.Message, exp)
    End Try
  End Function

  ''' <summary>
  ''' Combines the LIKE rule of GetDataSetLike with the verbatim ORDER BY of GetDataSetSort, and
  ''' fills the same typed table.
  ''' </summary>
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsPOH_ReqBatch
    Try

      ' Retrieve records from database as a dataset - appropriate fields only

      ' Build condition from parameter array
      Dim lstConditionList As New List(Of String)
      Dim strSql As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        If TypeOf spParam.Value Is String Then
          lstConditionList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstConditionList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If lstConditionList.Count > 0 Then
        strSql &= " WHERE " & Join(lstConditionList.ToArray, " AND ")
      End If
      ' Appended after the LIKE/equality conditions, exactly as GetDataSetSort does.
      strSql &= " ORDER BY " & strOrderBy

      ' Setup the connection and dataadapter
      Using scConnection As New SqlConnection(Settings.RmsConnectionString), scCommand As New SqlCommand(strSql, scConnection), daAdapter As New SqlDataAdapter(scCommand)
        scConnection.Open()
        scCommand.CommandTimeout = 15 '15 seconds
        scCommand.Parameters.AddRange(aspParams)
        Dim dsData As New clsDsPOH_ReqBatch
        daAdapter.Fill(dsData, "POH_ReqBatch")
        scConnection.Close()
        Return dsData
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataSet: Error retrieving data from table ""POH_ReqBatch"": " & exp.Message, exp)
    End Try
  End Function

  ''' <summary>
  ''' Overload for a single key: the WHERE clause is fixed to [ID] and needs no name checks. The
  ''' result is a dataset whose table holds the matching rows, or no rows if the ID is absent.
  ''' </summary>
  Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsPOH_ReqBatch
    Try
      Dim strSql As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch] WHERE [ID] = @ID"
      ' Setup the connection and dataadapter
      Using scConnection As New SqlConnection(Settings.RmsConnectionString), scCommand As New SqlCommand(strSql, scConnection), daAdapter As New SqlDataAdapter(scCommand)
        scConnection.Open()
        scCommand.CommandTimeout = 15 ' seconds
        ' AddWithValue infers the parameter type from the Integer argument, so @ID is sent as an
        ' int.
        scCommand.Parameters.AddWithValue("@ID", intID)
        Dim dsData As New clsDsPOH_ReqBatch
        daAdapter.Fill(dsData, "POH_ReqBatch")
        scConnection.Close()
        Return dsData
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataSet: Error retrieving data from table ""POH_ReqBatch"": " & exp.Message, exp)
    End Try
  End Function

  ''' <summary>
  ''' Fixed [ID] filter plus a caller-supplied ORDER BY, which is concatenated into the SQL text
  ''' unchanged.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsPOH_ReqBatch
    Try
      Dim strSql As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch] WHERE [ID] = @ID ORDER BY " & strOrderBy
      ' Setup the connection and dataadapter
      Using scConnection As New SqlConnection(Settings.RmsConnectionString), scCommand As New SqlCommand(strSql, scConnection), daAdapter As New SqlDataAdapter(scCommand)
        scConnection.Open()
        scCommand.CommandTimeout = 15 ' seconds
        scCommand.Parameters.AddWithValue("@ID", intID)
        Dim dsData As New clsDsPOH_ReqBatch
        daAdapter.Fill(dsData, "POH_ReqBatch")
        scConnection.Close()
        Return dsData
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataSet: Error retrieving data from table ""POH_ReqBatch"": " & exp.Message, exp)
    End Try
  End Function

  ''' <summary>
  ''' Runs the same query as GetDataSet(intID). Only the method name in its error text differs, so
  ''' callers that parse messages can tell the two apart.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsPOH_ReqBatch
    Try
      Dim strSql As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch] WHERE [ID] = @ID"
      ' Setup the connection and dataadapter
      Using scConnection As New SqlConnection(Settings.RmsConnectionString), scCommand As New SqlCommand(strSql, scConnection), daAdapter As New SqlDataAdapter(scCommand)
        scConnection.Open()
        scCommand.CommandTimeout = 15 ' seconds
        scCommand.Parameters.AddWithValue("@ID", intID)
        Dim dsData As New clsDsPOH_ReqBatch
        daAdapter.Fill(dsData, "POH_ReqBatch")
        scConnection.Close()
        Return dsData
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbPOH_ReqBatch.GetRecord: Error retrieving data from table ""POH_ReqBatch"": " & exp.Message, exp)
    End Try
  End Function

  ''' <summary>
  ''' Same equality-only WHERE building and the same typed-dataset result as GetDataSet(ParamArray);
  ''' errors are reported under the GetRecord name.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsPOH_ReqBatch
    Try

      ' Retrieve records from database as a dataset

      ' Build condition from parameter array
      Dim lstConditionList As New List(Of String)
      Dim strSql As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' A parameter list with duplicate names, such as two "@Code" entries, produces a duplicate
        ' condition and two parameters of the same name on one command.
        lstConditionList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If lstConditionList.Count > 0 Then
        strSql &= " WHERE " & Join(lstConditionList.ToArray, " AND ")
      End If

      ' Setup the connection and dataadapter
      Using scConnection As New SqlConnection(Settings.RmsConnectionString), scCommand As New SqlCommand(strSql, scConnection), daAdapter As New SqlDataAdapter(scCommand)
        scConnection.Open()
        scCommand.CommandTimeout = 15 '15 seconds
        scCommand.Parameters.AddRange(aspParams)
        Dim dsData As New clsDsPOH_ReqBatch
        daAdapter.Fill(dsData, "POH_ReqBatch")
        scConnection.Close()
        Return dsData
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbPOH_ReqBatch.GetRecord: Error retrieving data from table ""POH_ReqBatch"": " & exp.Message, exp)
    End Try
  End Function

  ''' <summary>
  ''' Counterpart of GetDataSetLike: String values use LIKE and all others use "=", and errors are
  ''' reported under the GetRecord name.
  ''' </summary>
  Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsPOH_ReqBatch
    Try

      ' Retrieve records from database as a dataset

      ' Build condition from parameter array
      Dim lstConditionList As New List(Of String)
      Dim strSql As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' The choice follows the runtime type of Value, not SqlDbType. A String value with
        ' SqlDbType set to Int would still produce LIKE.
        If TypeOf spParam.Value Is String Then
          lstConditionList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstConditionList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If lstConditionList.Count > 0 Then
        strSql &= " WHERE " & Join(lstConditionList.ToArray, " AND ")
      End If

      ' Setup the connection and dataadapter
      Using scConnection As New SqlConnection(Settings.RmsConnectionString), scCommand As New SqlCommand(strSql, scConnection), daAdapter As New SqlDataAdapter(scCommand)
        scConnection.Open()
        scCommand.CommandTimeout = 15 '15 seconds
        scCommand.Parameters.AddRange(aspParams)
        Dim dsData As New clsDsPOH_ReqBatch
        daAdapter.Fill(dsData, "POH_ReqBatch")
        scConnection.Close()
        Return dsData
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbPOH_ReqBatch.GetRecord: Error retrieving data from table ""POH_ReqBatch"": " & exp.Message, exp)
    End Try
  End Function

#End Region

#Region " DataRow Functions "

  ''' <summary>
  ''' Uses the caller's connection and never closes or disposes it, so the caller keeps ownership.
  ''' Fill opens a closed connection itself and returns it to its earlier state, so an already open
  ''' connection stays open.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrPOH_ReqBatch
    ' Always returns first row in table
    Dim drData As clsDrPOH_ReqBatch = Nothing
    Try
      ' With no WHERE or ORDER BY, which row counts as first is whatever order the server returns.
      ' Returns Nothing when the table is empty.
      Dim strSql As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"
      ' Setup the command and dataadapter
      Using scCommand As New SqlCommand(strSql, scConnection), daAdapter As New SqlDataAdapter(scCommand)
        scCommand.CommandTimeout = 15 ' seconds
        Using dtData As New clsDtPOH_ReqBatch
          ' Fill loads every row of the table before only the first one is kept. On a large table,
          ' the whole result still crosses the connection.
          daAdapter.Fill(dtData)
          If dtData.Rows.Count > 0 Then
            ' The cast relies on clsDtPOH_ReqBatch producing rows of type clsDrPOH_ReqBatch. If it
            ' did not, the InvalidCastException would be wrapped by the handler below.
            drData = DirectCast(dtData.Rows(0), clsDrPOH_ReqBatch)
          End If
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataRow: Error retrieving data from table ""POH_ReqBatch"": " & exp.Message, exp)
    End Try
    ' drData stays Nothing unless a row was found, so callers must check for Nothing before
    ' reading its fields.
    Return drData
  End Function

  ''' <summary>
  ''' Filtered variant on a caller-owned connection: it builds the same equality WHERE clause as
  ''' GetRecord(ParamArray), then keeps only the first matching row, or returns Nothing when nothing
  ''' matches.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrPOH_ReqBatch
    ' Always returns first row in table
    Dim drData As clsDrPOH_ReqBatch = Nothing
    Try

      ' Build condition from parameter array
      Dim lstConditionList As New List(Of String)
      Dim strSql As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        lstConditionList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If lstConditionList.Count > 0 Then
        strSql &= " WHERE " & Join(lstConditionList.ToArray, " AND ")
      End If

      ' Setup the command and dataadapter
      Using scCommand As New SqlCommand(strSql, scConnection), daAdapter As New SqlDataAdapter(scCommand)
        scCommand.CommandTimeout = 15 '15 seconds
        ' Binding the caller's parameter objects ties them to this command, just as in the dataset
        ' functions.
        scCommand.Parameters.AddRange(aspParams)
        Using dtData As New clsDtPOH_ReqBatch
          daAdapter.Fill(dtData)
          If dtData.Rows.Count > 0 Then
            ' When several rows match, only the first returned is kept and the rest are discarded
            ' without any error.
            drData = DirectCast(dtData.Rows(0), clsDrPOH_ReqBatch)
          End If
        End Using
      End Using

    Catch exp As System.Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataRow: Error retrieving data from table ""POH_ReqBatch"": " & exp.Message, exp)
    End Try
    ' Returns Nothing when no row matched, as the parameterless overload does.
    Return drData
  End Function

#End Region

#End Region

End Class
