Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbItemMessage

#Region "Static Methods"

#Region "Get DataRow"

''' <summary>
''' Returns a data row from the table "ItemMessage" identified by "(Primary Key)".
''' </summary>
''' <returns>Strongly typed data row from the table.</returns>
''' <remarks>Throws an exception if an error occurs.</remarks>
Friend Shared Function GetDataRowLike(ParamArray aspParams() As SqlParameter) As clsDrItemMessage
Try
Dim aList As New List(Of String)
Dim sSQL As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"
For Each objParam As SqlParameter In aspParams
  ' Each parameter name without its leading "@" becomes the column name, so "@Title" filters on
  ' [Title]. A name without "@" is rejected before any connection is opened.
  If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
  ' String values are compared with LIKE, so the caller supplies any wildcards. "Age%" matches
  ' titles starting with "Age", and a value without wildcards matches only that text. Other values
  ' are compared with =.
  If TypeOf objParam.Value Is String Then
    aList.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
  Else
    aList.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
  End If
Next
' With no parameters there is no WHERE clause and every record qualifies. Otherwise all conditions
' must hold. For example, @Title and @AgeLimit give "WHERE [Title] LIKE @Title AND [AgeLimit] =
' @AgeLimit".
If aList.Count > 0 Then sSQL &= " WHERE " & Join(aList.ToArray, " AND ")
Using dbConn As New SqlConnection(Settings.RmsConnectionString)
  dbConn.Open()
  Using cmdGetRecord As New SqlCommand(sSQL, dbConn)
    ' A query running longer than 15 seconds raises a SqlException, which the handler below wraps
    ' like any other error.
    cmdGetRecord.CommandTimeout = 15
    ' The caller's own parameter objects are attached here. A SqlParameter can belong to only one
    ' command's collection, so pass new parameter objects on each call.
    cmdGetRecord.Parameters.AddRange(aspParams)
    Using daItemMessage As New SqlDataAdapter(cmdGetRecord)
      Using dtItemMessage As New clsDtItemMessage
        daItemMessage.Fill(dtItemMessage)
        ' Only the first matching row is returned. Without ORDER BY, which row comes first is up
        ' to the server. When nothing matches, execution falls through and the function returns
        ' Nothing.
        If dtItemMessage.Rows.Count > 0 Then Return dtItemMessage.Rows(0)
      End Using  ' dtItemMessage
    End Using  ' daItemMessage
  End Using  ' cmdGetRecord
  dbConn.Close()
End Using  ' dbConn
Catch Exc As System.Threading.ThreadAbortException
  Throw
Catch Exc As Exception
  ' All other failures become an ApplicationException whose message carries the original message,
  ' with the original kept as InnerException.
  Throw New ApplicationException("clsDbItemMessage.GetDataRow: Error retrieving data from table ""ItemMessage"": " & Exc.Message, Exc)
End Try
End Function

''' <summary>
''' Returns a data row from the table "ItemMessage" identified by "(Primary Key)".
''' </summary>
''' <returns>Strongly typed data row from the table.</returns>
''' <remarks>Throws an exception if an error occurs.</remarks>
Friend Shared Function GetDataRow(intID As Integer) As clsDrItemMessage
Try
' Lookup by [ID] alone. The result is the first matching row, or Nothing when none matches.
Dim sSQL As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage] WHERE [ID] = @ID"
Using dbConn As New SqlConnection(Settings.RmsConnectionString)
  dbConn.Open()
  Using cmdGetRecord As New SqlCommand(sSQL, dbConn)
    cmdGetRecord.CommandTimeout = 15
    ' The Integer argument is sent as a typed parameter, not as part of the SQL text.
    cmdGetRecord.Parameters.AddWithValue("@ID", intID)
    Using daItemMessage As New SqlDataAdapter(cmdGetRecord)
      Using dtItemMessage As New clsDtItemMessage
        daItemMessage.Fill(dtItemMessage)
        If dtItemMessage.Rows.Count > 0 Then Return dtItemMessage.Rows(0)
      End Using  ' dtItemMessage
    End Using  ' daItemMessage
  End Using  ' cmdGetRecord
  dbConn.Close()
End Using  ' dbConn
Catch Exc As System.Threading.ThreadAbortException
  Throw
Catch Exc As Exception
  Throw New ApplicationException("clsDbItemMessage.GetDataRow: Error retrieving data from table ""ItemMessage"": " & Exc.Message, Exc)
End Try
End Function

#End Region
#Region "Get DataTable"

''' <summary>
''' Returns a strongly-typed data table containing all records in the table.
''' </summary>
''' <returns>Strongly-typed data table containing all records.</returns>
''' <remarks>Throws an exception if an error occurs.</remarks>
Friend Shared Function GetDataTable() As clsDtItemMessage
Try
Dim sSQL As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"
Using dbConn As New SqlConnection(Settings.RmsConnectionString)
  dbConn.Open()
  Using cmdGetRecords As New SqlCommand(sSQL, dbConn)
    cmdGetRecords.CommandTimeout = 15
    Using daItemMessage As New SqlDataAdapter(cmdGetRecords)
      ' Not wrapped in Using because the table is handed to the caller, who then owns it.
      Dim dtItemMessage As New clsDtItemMessage
      daItemMessage.Fill(dtItemMessage)
      Return dtItemMessage
    End Using  ' daItemMessage
  End Using  ' cmdGetRecords
  dbConn.Close()
End Using  ' dbConn
Catch Exc As System.Threading.ThreadAbortException
  Throw
Catch Exc As Exception
  Throw New ApplicationException("clsDbItemMessage.GetDataTable: Error retrieving data from table ""ItemMessage"": " & Exc.Message, Exc)
End Try
End Function

''' <summary>
''' Returns a strongly-typed data table containing all records in the table.
''' </summary>
''' <param name="strOrderBy">Field(s) to sort by. Do not include "ORDER BY" in this string.</param>
''' <returns>Strongly-typed data table containing all records.</returns>
''' <remarks>Throws an exception if an error occurs.</remarks>
Friend Shared Function GetDataTableSort(strOrderBy As String) As clsDtItemMessage
Try
' strOrderBy is appended as given, so it must be a valid sort list without the keywords, e.g.
' "[Title], [ID] DESC". An empty string leaves "ORDER BY " with nothing after it, and the query
' fails.
Dim sSQL As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage] ORDER BY " & strOrderBy
Using dbConn As New SqlConnection(Settings.RmsConnectionString)
  dbConn.Open()
  Using cmdGetRecords As New SqlCommand(sSQL, dbConn)
    cmdGetRecords.CommandTimeout = 15
    Using daItemMessage As New SqlDataAdapter(cmdGetRecords)
      Dim dtItemMessage As New clsDtItemMessage
      daItemMessage.Fill(dtItemMessage)
      Return dtItemMessage
    End Using  ' daItemMessage
  End Using  ' cmdGetRecords
  dbConn.Close()
End Using  ' dbConn
Catch Exc As System.Threading.ThreadAbortException
  Throw
Catch Exc As Exception
  Throw New ApplicationException("clsDbItemMessage.GetDataTable: Error retrieving data from table ""ItemMessage"": " & Exc.Message, Exc)
End Try
End Function

''' <summary>
''' Returns a strongly-typed data table containing all records in the table.
''' </summary>
''' <returns>Strongly-typed data table containing all records.</returns>
''' <remarks>Throws an exception if an error occurs.</remarks>
Friend Shared Function GetDataTable(ParamArray aspParams() As SqlParameter) As clsDtItemMessage
Try
Dim aList As New List(Of String)
Dim sSQL As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"
' Same name rule as the Like variants, except that every value, strings included, must match
' exactly.
For Each objParam As SqlParameter In aspParams
  If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
  ' Unlike GetDataTableLike, strings are compared with =, so "%" in a value is matched as a
  ' literal character.
  aList.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
Next
' With no parameters the full table is returned.
If aList.Count > 0 Then sSQL &= " WHERE " & Join(aList.ToArray, " AND ")
Using dbConn As New SqlConnection(Settings.RmsConnectionString)
  dbConn.Open()
  Using cmdGetRecords As New SqlCommand(sSQL, dbConn)
    cmdGetRecords.CommandTimeout = 15
    ' The parameters are attached to this command, so they cannot be reused for another call.
    cmdGetRecords.Parameters.AddRange(aspParams)
    Using daItemMessage As New SqlDataAdapter(cmdGetRecords)
      Dim dtItemMessage As New clsDtItemMessage
      daItemMessage.Fill(dtItemMessage)
      Return dtItemMessage
    End Using  ' daItemMessage
  End Using  ' cmdGetRecords
  dbConn.Close()
End Using  ' dbConn
Catch Exc As System.Threading.ThreadAbortException
  Throw
Catch Exc As Exception
  Throw New ApplicationException("clsDbItemMessage.GetDataTable: Error retrieving data from table ""ItemMessage"": " & Exc.Message, Exc)
End Try
End Function

''' <summary>
''' Returns a strongly-typed data table containing all records in the table.
''' </summary>
''' <param name="strOrderBy">Field(s) to sort by. Do not include "ORDER BY" in this string.</param>
''' <returns>Strongly-typed data table containing all records.</returns>
''' <remarks>Throws an exception if an error occurs.</remarks>
Friend Shared Function GetDataTableSort(strOrderBy As String, _
                  ParamArray aspParams() As SqlParameter) As clsDtItemMessage
Try
Dim aList As New List(Of String)
Dim sSQL As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"
For Each objParam As SqlParameter In aspParams
  If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
  aList.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
Next
' WHERE is added before ORDER BY because SQL requires that order.
If aList.Count > 0 Then sSQL &= " WHERE " & Join(aList.ToArray, " AND ")
sSQL &= " ORDER BY " & strOrderBy
Using dbConn As New SqlConnection(Settings.RmsConnectionString)
  dbConn.Open()
  Using cmdGetRecords As New SqlCommand(sSQL, dbConn)
    cmdGetRecords.CommandTimeout = 15
    cmdGetRecords.Parameters.AddRange(aspParams)
    Using daItemMessage As New SqlDataAdapter(cmdGetRecords)
      Dim dtItemMessage As New clsDtItemMessage
      daItemMessage.Fill(dtItemMessage)
      Return dtItemMessage
    End Using  ' daItemMessage
  End Using  ' cmdGetRecords
  dbConn.Close()
End Using  ' dbConn
Catch Exc As System.Threading.ThreadAbortException
  Throw
Catch Exc As Exception
  Throw New ApplicationException("clsDbItemMessage.GetDataTable: Error retrieving data from table ""ItemMessage"": " & Exc.Message, Exc)
End Try
End Function

''' <summary>
''' Returns a strongly-typed data table containing all records in the table.
''' </summary>
''' <returns>Strongly-typed data table containing all records.</returns>
''' <remarks>Throws an exception if an error occurs.</remarks>
Friend Shared Function GetDataTableLike(ParamArray aspParams() As SqlParameter) As clsDtItemMessage
Try
Dim aList As New List(Of String)
Dim sSQL As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"
For Each objParam As SqlParameter In aspParams
  If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
  ' Strings are compared with LIKE and all other values with =, as in GetDataRowLike. Here every
  ' matching row is returned, not just the first.
  If TypeOf objParam.Value Is String Then
    aList.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
  Else
    aList.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
  End If
Next
If aList.Count > 0 Then sSQL &= " WHERE " & Join(aList.ToArray, " AND ")
Using dbConn As New SqlConnection(Settings.RmsConnectionString)
  dbConn.Open()
  Using cmdGetRecords As New SqlCommand(sSQL, dbConn)
    cmdGetRecords.CommandTimeout = 15
    cmdGetRecords.Parameters.AddRange(aspParams)
    Using daItemMessage As New SqlDataAdapter(cmdGetRecords)
      Dim dtItemMessage As New clsDtItemMessage
      daItemMessage.Fill(dtItemMessage)
      Return dtItemMessage
    End Using  ' daItemMessage
  End Using  ' cmdGetRecords
  dbConn.Close()
End Using  ' dbConn
Catch Exc As System.Threading.ThreadAbortException
  Throw
Catch Exc As Exception
  Throw New ApplicationException("clsDbItemMessage.GetDataTable: Error retrieving data from table ""ItemMessage"": " & Exc.Message, Exc)
End Try
End Function

''' <summary>
''' Returns a strongly-typed data table containing all records in the table.
''' </summary>
''' <param name="strOrderBy">Field(s) to sort by. Do not include "ORDER BY" in this string.</param>
''' <returns>Strongly-typed data table containing all records.</returns>
''' <remarks>Throws an exception if an error occurs.</remarks>
Friend Shared Function GetDataTableLikeSort(strOrderBy As String, _
                  ParamArray aspParams() As SqlParameter) As clsDtItemMessage
Try
Dim aList As New List(Of String)
Dim sSQL As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"
For Each objParam As SqlParameter In aspParams
  If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
  ' Same mixed LIKE / = filtering as GetDataTableLike, with sorting added after the filter.
  If TypeOf objParam.Value Is String Then
    aList.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
  Else
    aList.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
  End If
Next
' No parameters means all records, sorted by strOrderBy.
If aList.Count > 0 Then sSQL &= " WHERE " & Join(aList.ToArray, " AND ")
sSQL &= " ORDER BY " & strOrderBy
Using dbConn As New SqlConnection(Settings.RmsConnectionString)
  dbConn.Open()
  Using cmdGetRecords As New SqlCommand(sSQL, dbConn)
    cmdGetRecords.CommandTimeout = 15
    cmdGetRecords.Parameters.AddRange(aspParams)
    Using daItemMessage As New SqlDataAdapter(cmdGetRecords)
      Dim dtItemMessage As New clsDtItemMessage
      daItemMessage.Fill(dtItemMessage)
      Return dtItemMessage
    End Using  ' daItemMessage
  End Using  ' cmdGetRecords
  dbConn.Close()
End Using  ' dbConn
Catch Exc As System.Threading.ThreadAbortException
  Throw
Catch Exc As Exception
  Throw New ApplicationException("clsDbItemMessage.GetDataTable: Error retrieving data from table ""ItemMessage"": " & Exc.Message, Exc)
End Try
End Function

''' <summary>
''' Returns a strongly-typed data table containing records with the specified primary key value(s).
''' </summary>
''' <returns>Strongly-typed data table containing the records.</returns>
''' <remarks>Throws an exception if an error occurs.</remarks>
Friend Shared Function GetDataTable(intID As Integer) As clsDtItemMessage
Try
' The result is a table rather than a row, so an ID that does not exist gives an empty table
' instead of Nothing.
Dim sSQL As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage] WHERE [ID] = @ID"
Using dbConn As New SqlConnection(Settings.RmsConnectionString)
  dbConn.Open()
  Using cmdGetRecords As New SqlCommand(sSQL, dbConn)
    cmdGetRecords.CommandTimeout = 15
    cmdGetRecords.Parameters.AddWithValue("@ID", intID)
    Using daItemMessage As New SqlDataAdapter(cmdGetRecords)
      Dim dtItemMessage As New clsDtItemMessage
      daItemMessage.Fill(dtItemMessage)
      Return dtItemMessage
    End Using  ' daItemMessage
  End Using  ' cmdGetRecords
  dbConn.Close()
End Using  ' dbConn
Catch Exc As System.Threading.ThreadAbortException
  Throw
Catch Exc As Exception
  Throw New ApplicationException("clsDbItemMessage.GetDataTable: Error retrieving data from table ""ItemMessage"": " & Exc.Message, Exc)
End Try
End Function

''' <summary>
''' Returns a strongly-typed data table containing records with the specified primary key value(s).
''' </summary>
''' <param name="strOrderBy">Field(s) to sort by. Do not include "ORDER BY" in this string.</param>
''' <returns>Strongly-typed data table containing the records.</returns>
''' <remarks>Throws an exception if an error occurs.</remarks>
Friend Shared Function GetDataTableSort(strOrderBy As String, _
                  intID As Integer) As clsDtItemMessage
Try
' Sorting only affects the order if more than one row can share the same [ID].
Dim sSQL As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage] WHERE [ID] = @ID" _
                   & " ORDER BY " & strOrderBy
Using dbConn As New SqlConnection(Settings.RmsConnectionString)
  dbConn.Open()
  Using cmdGetRecords As New SqlCommand(sSQL, dbConn)
    cmdGetRecords.CommandTimeout = 15
    cmdGetRecords.Parameters.AddWithValue("@ID", intID)
    Using daItemMessage As New SqlDataAdapter(cmdGetRecords)
      Dim dtItemMessage As New clsDtItemMessage
      daItemMessage.Fill(dtItemMessage)
      Return dtItemMessage
    End Using  ' daItemMessage
  End Using  ' cmdGetRecords
  dbConn.Close()
End Using  ' dbConn
Catch Exc As System.Threading.ThreadAbortException
  Throw
Catch Exc As Exception
  Throw New ApplicationException("clsDbItemMessage.GetDataTable: Error retrieving data from table ""ItemMessage"": " & Exc.Message, Exc)
End Try
End Function

#End Region
#Region "Get DataSet"

''' <summary>
''' Returns a strongly-typed data set containing all records in the table.
''' </summary>
''' <returns>Strongly-typed data set containing all records.</returns>
''' <remarks>Throws an exception if an error occurs.</remarks>
Friend Shared Function GetDataSet() As clsDsItemMessage
Try
Dim sSQL As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]"
Using dbConn As New SqlConnection(Settings.RmsConnectionString)
  dbConn.Open()
  Using cmdGetRecords As New SqlCommand(sSQL, dbConn)
    cmdGetRecords.CommandTimeout = 15
    Using daItemMessage As New SqlDataAdapter(cmdGetRecords)
      Dim dsItemMessage As New clsDsItemMessage
      ' Naming the source table "ItemMessage" loads the rows into the data set's table of that
      ' name instead of a new table called "Table".
      daItemMessage.Fill(dsItemMessage, "ItemMessage")
      Return dsItemMessage
    End Using  ' daItemMessage
  End Using  ' cmdGetRecords
  dbConn.Close()
End Using  ' dbConn
Catch Exc As System.Threading.ThreadAbortException
  Throw
Catch Exc As Exception
  Throw New ApplicationException("clsDbItemMessage.GetDataSet: Error retrieving data from table ""ItemMessage"": " & Exc.Message, Exc)
End Try
End Function

''' <summary>
''' Returns a strongly-typed data set containing all records in the table.
''' </summary>
''' <param name="strOrderBy">Field(s) to sort by. Do not include "ORDER BY" in this string.</param>
''' <returns>Strongly-typed data set containing all records.</returns>
''' <remarks>Throws an exception if an error occurs.</remarks>
Friend Shared Function GetDataSetSort(strOrderBy As String) As clsDsItemMessage
Try
' strOrderBy follows the same rule as in GetDataTableSort, and the whole table is read and sorted
' on the server.
Dim sSQL As String = "SELECT [HQID], [ID], [Title], [AgeLimit], [Message], [DBTimeStamp] FROM [ItemMessage]" _
                   & " ORDER BY " & strOrderBy
Using dbConn As New SqlConnection(Settings.RmsConnectionString)
  dbConn.Open()
  Using cmdGetRecords As New SqlCommand(sSQL, dbConn)
    cmdGetRecords.CommandTimeout = 15
    Using daItemMessage As New SqlDataAdapter(cmdGetRecords)
      Dim dsItemMessage As New clsDsItemMessage
      daItemMessage.Fill(dsItemMessage, "ItemMessage")
      Return dsItemMessage
    End Using  ' daItemMessage
  End Using  ' cmdGetRecords
  dbConn.Close()
End Using  ' dbConn
Catch Exc As System.Threading.ThreadAbortException
  Throw
Catch Exc As Exception
  Throw New ApplicationException("clsDbItemMessage.GetDataSet: Error retrieving data from table ""ItemMessage"": " & Exc.Message, Exc)
End Try
End Function

#End Region

#End Region

End Class
