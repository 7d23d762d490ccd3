Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbRRTouch_VersionHistory

  ' Method:   	CheckOrderBy
  ' Purpose:  	Makes sure an ORDER BY column listing holds only column
  ' 	       	names, brackets, commas, dots and sort directions.
  ' 
  Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
    ' Each comma-separated entry must be a column name (plain or in square brackets, optionally
    ' dotted) followed by an optional ASC or DESC.
    ' "[Date] DESC, [ID]" passes, but "Version-1" or anything holding a quote, semicolon or
    ' parenthesis throws before any SQL is sent.
    If Not Regex.IsMatch(If(strOrderBy, ""), "^(?:\s*(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s,.]+\]|\w+)(?:\.(?:\[[\w\s,.]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*)?\s*$", RegexOptions.IgnoreCase) Then
      Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
    End If
    ' The string comes back exactly as passed in, not trimmed, and is pasted straight into the SQL
    ' text. An empty string also passes the check.
    Return strOrderBy
  End Function

  ' Method:   	GetDataRowLike
  ' Purpose:  	Gets a single data row, based on the parameter values provided.
  ' 
  ' Notes:    	This function builds a WHERE clause using the parameters
  ' 	       	passed to it. Only parameters passed to the function 
  ' 	       	are included in the WHERE clause. The column names
  ' 	       	should match the parameter names.
  ' 
  ' 	       	String parameters are added to the WHERE clause using 
  ' 	       	"LIKE", all others using "=".
  ' 
  ' 	       	Parameter names must be in the same case as column 
  ' 	       	names and have a leading @.
  ' 
  ' Example:  	
  ' 	       	GetDataRowLike( New SqlParameter( "@Description", "help" ), New SqlParameter( "@ID", intID ) )
  ' 	       	will build a WHERE clause like:
  ' 	       	WHERE [Description] LIKE @Description AND [ID] = @ID
  '
  Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrRRTouch_VersionHistory
    Dim drData As clsDrRRTouch_VersionHistory = Nothing
    Try
      Dim arlParamStrings As New List(Of String)
      Dim spParam As SqlParameter
      Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
      For Each spParam In aspParams
        ' This check runs inside the Try, so the exception reaches the caller wrapped in the
        ' ApplicationException built in the catch below.
        If Not spParam.ParameterName.StartsWith( "@" ) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Only a value whose runtime type is String gets LIKE. Numbers, dates, Nothing and DBNull
        ' all take the "=" branch.
        If TypeOf spParam.Value Is String Then
          ' A string value is used as a LIKE pattern, so % and _ in it act as wildcards. For
          ' example, @Description = "help%" matches every description starting with "help".
          arlParamStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          ' The column name is the parameter name with "@" trimmed from both ends, so "@Version"
          ' gives "[Version]". The name must therefore match the column exactly.
          arlParamStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If        
      Next
      If arlParamStrings.Count > 0 Then
        ' With no parameters no WHERE is added, so the query reads the whole table and the first
        ' row returned is used.
        strSql &= " WHERE " & Join(arlParamStrings.ToArray, " AND ")
      End If
      Using conData As New SqlConnection(Settings.RmsConnectionString)
        conData.Open()
        Using cmdData As New SqlCommand(strSql, conData)
          ' A query running longer than 15 seconds raises a timeout SqlException, which the catch
          ' below wraps.
          cmdData.CommandTimeout = 15
          ' AddRange hands these SqlParameter objects to this command's collection, and ADO.NET
          ' refuses to add a parameter already held by another collection. Callers should build
          ' new SqlParameter objects for each call rather than reuse them.
          cmdData.Parameters.AddRange(aspParams)
          Using adaData As New SqlDataAdapter(cmdData)
            Using tblData As New clsDtRRTouch_VersionHistory
              adaData.Fill(tblData)
              ' Only the first row is returned, and Nothing when no row matches. With no ORDER BY,
              ' the server decides which of several matching rows comes first.
              If tblData.Rows.Count > 0 Then drData = CType(tblData.Rows(0), clsDrRRTouch_VersionHistory)
            End Using
          End Using
        End Using
        conData.Close()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' The original exception is kept as InnerException, so SQL error numbers stay available to
      ' the caller.
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataRow: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return drData
  End Function

  ' Method:   	GetDataRow
  ' Purpose:  	Gets a single data row if it exists, otherwise
  ' 	       	returns nothing
  ' 
  ' Notes:    	
  ' 
  ' Arguments:	intID	The id of the data row to be returned
  ' 
  ' 
  ' 
  ' Returns:  	A clsDrRRTouch_VersionHistory
  ' 
  Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrRRTouch_VersionHistory
    Dim drData As clsDrRRTouch_VersionHistory = Nothing
    Try
      Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory] WHERE [ID] = @ID"
      Using conData As New SqlConnection(Settings.RmsConnectionString)
        conData.Open()
        Using cmdData As New SqlCommand(strSql, conData)
          cmdData.CommandTimeout = 15
          ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an int.
          cmdData.Parameters.AddWithValue("@ID", intID)
          Using adaData As New SqlDataAdapter(cmdData)
            Using tblData As New clsDtRRTouch_VersionHistory
              adaData.Fill(tblData)
              If tblData.Rows.Count > 0 Then drData = CType(tblData.Rows(0), clsDrRRTouch_VersionHistory)
            End Using
          End Using
        End Using
        conData.Close()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataRow: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return drData
  End Function

  ' Method:   	GetDataTable
  ' Purpose:  	Gets all data rows available in the table.
  ' 
  ' Notes:    	
  ' 
  ' Returns:  	A clsDtRRTouch_VersionHistory
  ' 
  Friend Shared Function GetDataTable() As clsDtRRTouch_VersionHistory
    Dim tblData As clsDtRRTouch_VersionHistory
    Try
      Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
      Using conData As New SqlConnection(Settings.RmsConnectionString)
        conData.Open()
        Using cmdData As New SqlCommand(strSql, conData)
          cmdData.CommandTimeout = 15
          Using adaData As New SqlDataAdapter(cmdData)
            ' The table is created only after the command is ready. On success a table is always
            ' returned, holding zero rows when the source table is empty.
            tblData = New clsDtRRTouch_VersionHistory
            adaData.Fill(tblData)
          End Using
        End Using
        conData.Close()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return tblData
  End Function

  ' Method:   	GetDataTableSort
  ' Purpose:  	Gets all data rows available in the table.
  ' 
  ' Notes:    	
  ' 
  ' Arguments:	strOrderBy	    	The column listing for the ORDER BY clause.
  ' 
  ' 
  ' 
  ' Returns:  	A clsDtRRTouch_VersionHistory
  ' 
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtRRTouch_VersionHistory
    Dim tblData As clsDtRRTouch_VersionHistory
    Try
      ' CheckOrderBy runs while the SQL string is being built, before any connection is opened. A
      ' rejected ORDER BY therefore costs no round trip, but it still surfaces wrapped in this
      ' method's ApplicationException.
      Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory] ORDER BY " & CheckOrderBy(strOrderBy)
      Using conData As New SqlConnection(Settings.RmsConnectionString)
        conData.Open()
        Using cmdData As New SqlCommand(strSql, conData)
          cmdData.CommandTimeout = 15
          Using adaData As New SqlDataAdapter(cmdData)
            tblData = New clsDtRRTouch_VersionHistory()
            adaData.Fill(tblData)
          End Using
        End Using
        conData.Close()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return tblData
  End Function

  ' Method:   	GetDataTable
  ' Purpose:  	Gets all rows based on the parameter values provided.
  ' 
  ' Notes:    	This function builds a WHERE clause using the parameters
  ' 	       	passed to it. Only parameters passed to the function 
  ' 	       	are included in the WHERE clause. The column names
  ' 	       	should match the parameter names.
  ' 
  ' 	       	The parameters are added to the WHERE clause using 
  ' 	       	"=".
  ' 
  ' 	       	Parameter names must be in the same case as column 
  ' 	       	names and have a leading @.
  ' 
  ' Example:  	
  ' 	       	GetDataTable( New SqlParameter( "@ID", intID ),  New SqlParameter( "@Date", dtmDate ) )
  ' 	       	will build a WHERE clause like:
  ' 	       	WHERE [ID] = @ID AND [Date] = @Date
  '
  ' Returns:  	A clsDtRRTouch_VersionHistory
  ' 
  Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtRRTouch_VersionHistory
    Dim tblData As clsDtRRTouch_VersionHistory
    Try
      Dim arlParamStrings As New List(Of String)
      Dim spParam As SqlParameter
      Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith( "@" ) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' This overload always compares with "=", even for strings, so % and _ in a string value
        ' are matched literally. The Like overloads are the ones that treat strings as patterns.
        arlParamStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If arlParamStrings.Count > 0 Then
        strSql &= " WHERE " & Join(arlParamStrings.ToArray, " AND ")
      End If
      Using conData As New SqlConnection(Settings.RmsConnectionString)
        conData.Open()
        Using cmdData As New SqlCommand(strSql, conData)
          cmdData.CommandTimeout = 15
          cmdData.Parameters.AddRange(aspParams)
          Using adaData As New SqlDataAdapter(cmdData)
            ' On success a table is always returned. No parameters means the whole table.
            tblData = New clsDtRRTouch_VersionHistory()
            adaData.Fill(tblData)
          End Using
        End Using
        conData.Close()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return tblData
  End Function

  ' Method:   	GetDataTableSort
  ' Purpose:  	Gets all rows based on the parameter values provided.
  ' 
  ' Notes:    	This function builds a WHERE clause using the parameters
  ' 	       	passed to it. Only parameters passed to the function 
  ' 	       	are included in the WHERE clause. The column names
  ' 	       	should match the parameter names.
  ' 
  ' 	       	The parameters are added to the WHERE clause using 
  ' 	       	"=".
  ' 
  ' 	       	Parameter names must be in the same case as column 
  ' 	       	names and have a leading @.
  ' 
  ' Example:  	
  ' 	       	GetDataTable( New SqlParameter( "@ID", intID ),  New SqlParameter( "@Date", dtmDate ) )
  ' 	       	will build a WHERE clause like:
  ' 	       	WHERE [ID] = @ID AND [Date] = @Date
  '
  ' Arguments:	strOrderBy	    	The column listing for the ORDER BY clause.
  ' 
  ' 
  ' 
  ' Returns:  	A clsDtRRTouch_VersionHistory
  ' 
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtRRTouch_VersionHistory
    Dim tblData As clsDtRRTouch_VersionHistory
    Try
      Dim arlParamStrings As New List(Of String)
      Dim spParam As SqlParameter
      Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith( "@" ) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        arlParamStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If arlParamStrings.Count > 0 Then
        strSql &= " WHERE " & Join(arlParamStrings.ToArray, " AND ")
      End If
      ' ORDER BY is appended only after the WHERE clause is complete, because SQL requires ORDER
      ' BY to follow WHERE.
      strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)
      Using conData As New SqlConnection(Settings.RmsConnectionString)
        conData.Open()
        Using cmdData As New SqlCommand(strSql, conData)
          cmdData.CommandTimeout = 15
          cmdData.Parameters.AddRange(aspParams)
          Using adaData As New SqlDataAdapter(cmdData)
            tblData = New clsDtRRTouch_VersionHistory()
            adaData.Fill(tblData)
          End Using
        End Using
        conData.Close()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return tblData
  End Function

  ' Method:   	GetDataTableLike
  ' Purpose:  	Gets all rows based on the parameter values provided.
  ' 
  ' Notes:    	
  ' 
  ' Returns:  	A clsDtRRTouch_VersionHistory
  ' 
  Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtRRTouch_VersionHistory
    Dim tblData As clsDtRRTouch_VersionHistory
    Try
      Dim arlParamStrings As New List(Of String)
      Dim spParam As SqlParameter
      Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith( "@" ) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        If TypeOf spParam.Value Is String Then
          arlParamStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          arlParamStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If arlParamStrings.Count > 0 Then
        strSql &= " WHERE " & Join(arlParamStrings.ToArray, " AND ")
      End If
      Using conData As New SqlConnection(Settings.RmsConnectionString)
        conData.Open()
        Using cmdData As New SqlCommand(strSql, conData)
          cmdData.CommandTimeout = 15
          cmdData.Parameters.AddRange(aspParams)
          Using adaData As New SqlDataAdapter(cmdData)
            ' On success a table is always returned. String values act as LIKE patterns and all
            ' other values are compared with "=".
            tblData = New clsDtRRTouch_VersionHistory()
            adaData.Fill(tblData)
          End Using
        End Using
        conData.Close()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return tblData
  End Function

  ' Method:   	GetDataTableLikeSort
  ' Purpose:  	Gets all rows based on the parameter values provided.
  ' 
  ' Notes:    	
  ' 
  ' Arguments:	strOrderBy	    	The column listing for the ORDER BY clause.
  ' 
  ' 
  ' 
  ' Returns:  	A clsDtRRTouch_VersionHistory
  ' 
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtRRTouch_VersionHistory
    Dim tblData As clsDtRRTouch_VersionHistory
    Try
      Dim arlParamStrings As New List(Of String)
      Dim spParam As SqlParameter
      Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith( "@" ) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        If TypeOf spParam.Value Is String Then
          arlParamStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          arlParamStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If arlParamStrings.Count > 0 Then
        strSql &= " WHERE " & Join(arlParamStrings.ToArray, " AND ")
      End If
      ' ORDER BY must come after the WHERE clause, so it is appended last. An ORDER BY string
      ' rejected here is wrapped by the catch below.
      strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)
      Using conData As New SqlConnection(Settings.RmsConnectionString)
        conData.Open()
        Using cmdData As New SqlCommand(strSql, conData)
          cmdData.CommandTimeout = 15
          cmdData.Parameters.AddRange(aspParams)
          Using adaData As New SqlDataAdapter(cmdData)
            tblData = New clsDtRRTouch_VersionHistory()
            adaData.Fill(tblData)
          End Using
        End Using
        conData.Close()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return tblData
  End Function

  ' Method:   	GetDataTable
  ' Purpose:  	Gets all data rows available in the table.
  ' 
  ' Notes:    	
  ' 
  ' Arguments:	intID	The id of the data row to be returned
  ' 
  ' 
  ' 
  ' Returns:  	A clsDtRRTouch_VersionHistory
  ' 
  Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtRRTouch_VersionHistory
    Dim tblData As clsDtRRTouch_VersionHistory
    Try
      Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory] WHERE [ID] = @ID"
      Using conData As New SqlConnection(Settings.RmsConnectionString)
        conData.Open()
        Using cmdData As New SqlCommand(strSql, conData)
          cmdData.CommandTimeout = 15
          cmdData.Parameters.AddWithValue("@ID", intID)
          Using adaData As New SqlDataAdapter(cmdData)
            ' When no row has this ID, an empty table comes back rather than Nothing.
            tblData = New clsDtRRTouch_VersionHistory
            adaData.Fill(tblData)
          End Using
        End Using
        conData.Close()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return tblData
  End Function

  ' Method:   	GetDataTableSort
  ' Purpose:  	Gets all data rows available in the table.
  ' 
  ' Notes:    	
  ' 
  ' Arguments:	strOrderBy	    	The column listing for the ORDER BY clause.
  ' 
  ' Arguments:	intID	The id of the data row to be returned
  ' 
  ' 
  ' 
  ' Returns:  	A clsDtRRTouch_VersionHistory
  ' 
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtRRTouch_VersionHistory
    Dim tblData As clsDtRRTouch_VersionHistory
    Try
      ' The ORDER BY text is checked before the connection opens. Ordering only matters if more
      ' than one row shares this ID.
      Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)
      Using conData As New SqlConnection(Settings.RmsConnectionString)
        conData.Open()
        Using cmdData As New SqlCommand(strSql, conData)
          cmdData.CommandTimeout = 15
          cmdData.Parameters.AddWithValue("@ID", intID)
          Using adaData As New SqlDataAdapter(cmdData)
            tblData = New clsDtRRTouch_VersionHistory
            adaData.Fill(tblData)
          End Using
        End Using
        conData.Close()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataTable: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return tblData
  End Function

  ' Method:   	GetDataSet
  ' Purpose:  	Gets all data rows available in the table.
  ' 
  ' Notes:    	
  ' 
  ' Returns:  	A clsDsRRTouch_VersionHistory
  ' 
  Friend Shared Function GetDataSet() As clsDsRRTouch_VersionHistory
    Dim dsData As clsDsRRTouch_VersionHistory
    Try
      Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory]"
      Using conData As New SqlConnection(Settings.RmsConnectionString)
        conData.Open()
        Using cmdData As New SqlCommand(strSql, conData)
          cmdData.CommandTimeout = 15
          Using adaData As New SqlDataAdapter(cmdData)
            dsData = New clsDsRRTouch_VersionHistory
            ' The rows are loaded into the data set's table named "RRTouch_VersionHistory". If the
            ' data set has no table of that name, the adapter adds one.
            adaData.Fill(dsData, "RRTouch_VersionHistory")
          End Using
        End Using
        conData.Close()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataSet: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return dsData
  End Function

  ' Method:   	GetDataSetSort
  ' Purpose:  	Gets all data rows available in the table.
  ' 
  ' Notes:    	
  ' 
  ' Arguments:	strOrderBy	    	The column listing for the ORDER BY clause.
  ' 
  ' 
  ' 
  ' Returns:  	A clsDsRRTouch_VersionHistory
  ' 
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsRRTouch_VersionHistory
    Dim dsData As clsDsRRTouch_VersionHistory
    Try
      Dim strSql As String = "SELECT [ID], [Version], [Description], [Date], [DBTimeStamp] FROM [RRTouch_VersionHistory] ORDER BY " & CheckOrderBy(strOrderBy)
      Using conData As New SqlConnection(Settings.RmsConnectionString)
        conData.Open()
        Using cmdData As New SqlCommand(strSql, conData)
          cmdData.CommandTimeout = 15
          Using adaData As New SqlDataAdapter(cmdData)
            dsData = New clsDsRRTouch_VersionHistory
            ' The rows go into the data set table named "RRTouch_VersionHistory", ordered as the
            ' validated ORDER BY asks.
            adaData.Fill(dsData, "RRTouch_VersionHistory")
          End Using
        End Using
        conData.Close()
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbRRTouch_VersionHistory.GetDataSet: Error retrieving data from table ""RRTouch_VersionHistory"": " & ex.Message, ex)
    End Try
    Return dsData
  End Function

End Class
