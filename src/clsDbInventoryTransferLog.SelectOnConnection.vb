' Reads rows of the InventoryTransferLog table into the typed containers clsDtInventoryTransferLog
' and clsDsInventoryTransferLog, using a connection the caller supplies. Every method sends the
' same fixed list of fifteen columns. They differ only in how they narrow and order the rows: by
' one integer ID, by a set of SqlParameter objects whose names double as column names, or not at
' all. Variants ending in Sort append a caller-given ORDER BY after checking it against a pattern,
' and the Like variants switch string-valued filters from equality to LIKE. Each query runs with a
' 15-second timeout, and any failure other than a thread abort comes back wrapped in an
' ApplicationException that keeps the original as its inner exception.
Imports System.Collections.Generic
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Imports System.Threading
Imports Microsoft.VisualBasic

Partial Friend NotInheritable Class clsDbInventoryTransferLog

    ''' <summary>
    ''' Builds its WHERE clause from the parameters' own names, so each ParameterName must be '@'
    ''' followed by a column of InventoryTransferLog. With no parameters the query returns every
    ''' row, and with several a row must match all of them.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtInventoryTransferLog
        Try
            ' Make list of parameters
            Dim listParamText As New List(Of String)

            ' Build SQL Text
            Dim strSQL As String
            ' The column list is repeated verbatim in every method, so adding or renaming a column
            ' of the typed table means editing each SELECT in this class.
            strSQL = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"

            ' Check each parameter
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Check For valid parameter name
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' The name check runs before any SQL is sent, so one bad name aborts the whole
                    ' call; the outer catch then wraps this ApplicationException in another one
                    ' that adds the table name.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Stripping the '@' gives the column, and the parameter name itself stays as the
                ' placeholder, so '@StoreID' becomes '[StoreID] = @StoreID'. The value never
                ' enters the SQL text; it travels in the parameter attached to the command below.
                listParamText.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Add Param text
            If listParamText.Count > 0 Then
                ' Two parameters '@ItemID' and '@StoreID' give ' WHERE [ItemID] = @ItemID AND
                ' [StoreID] = @StoreID'. The count test keeps a call with no parameters from
                ' producing a bare WHERE.
                strSQL &= " WHERE " & Join(listParamText.ToArray, " AND ")
            End If

            ' Run Query
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                ' Seconds the server has to finish the command, half of the ADO.NET default of 30.
                cmdSelect.CommandTimeout = 15
                ' These are the same SqlParameter objects whose names were written into the SQL
                ' text, so placeholders and parameters line up by construction. ADO.NET lets a
                ' parameter belong to only one parameter collection at a time, so callers should
                ' pass fresh objects for each call.
                cmdSelect.Parameters.AddRange(aspParams)
                Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    ' A new typed table is created on every call, so results never share rows with
                    ' those of an earlier call.
                    Dim dt As New clsDtInventoryTransferLog
                    ' Fill opens the connection if it is closed and closes it again afterwards. A
                    ' connection that is already open is left open, so the caller keeps control of
                    ' its lifetime either way.
                    daSelect.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As ThreadAbortException
            ' A thread abort is rethrown unchanged so that it is not hidden inside the
            ' ApplicationException wrapper below.
            Throw
        Catch ex As Exception
            ' Every other failure, including the '@' check above and any SQL error, is rewrapped
            ' with the table name, and the original is kept as InnerException.
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataTable: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Filters the same way as GetDataTable with parameters and adds an ORDER BY taken from
    ''' strOrderBy. The parameter names are checked first, so a bad name is reported even when the
    ''' sort order is also invalid.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtInventoryTransferLog
        Try
            ' Make list of parameters
            Dim listParamText As New List(Of String)

            ' Build SQL Text
            Dim strSQL As String
            strSQL = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"

            ' Check each parameter
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Check For valid parameter name
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                listParamText.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Add Param text
            If listParamText.Count > 0 Then
                strSQL &= " WHERE " & Join(listParamText.ToArray, " AND ")
            End If

            ' Only column names, commas and sort directions are allowed in the sort order
            If Not Regex.IsMatch(strOrderBy, "^\s*((\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then
                ' The pattern admits only comma-separated names, plain or in brackets and
                ' optionally dotted, each with an optional ASC or DESC. 'ItemID, [DateTransferred]
                ' DESC' passes, while 'Cost * 2' fails because '*' is not among the allowed
                ' characters.
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            ' strOrderBy is concatenated into the SQL text because SQL parameters cannot stand for
            ' column names; the pattern check above is what limits the text that reaches this
            ' line.
            strSQL &= " ORDER BY " & strOrderBy

            ' Run Query
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtInventoryTransferLog
                    daSelect.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataTable: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Works like GetDataTable with parameters, except that a string-valued parameter filters with
    ''' LIKE. The caller therefore puts any '%' or '_' wildcards into the value itself.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtInventoryTransferLog
        Try
            ' Make list of parameters
            Dim listParamText As New List(Of String)

            ' Build SQL Text
            Dim strSQL As String
            strSQL = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"

            ' Check each parameter
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Check For valid parameter name
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Only the runtime type of Value decides the operator. '@BatchNumber' with the
                ' value 'B12%' yields '[BatchNumber] LIKE @BatchNumber', while an Integer or Date
                ' value yields '='. The parameter's SqlDbType plays no part in this choice.
                If TypeOf spParam.Value Is String Then
                    ' Is a String, add including "Like"
                    listParamText.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    listParamText.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Add Param text
            If listParamText.Count > 0 Then
                strSQL &= " WHERE " & Join(listParamText.ToArray, " AND ")
            End If

            ' Run Query
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtInventoryTransferLog
                    daSelect.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataTable: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the Like filtering with a validated ORDER BY. The WHERE clause is built and the
    ''' names are checked before the sort order is examined.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtInventoryTransferLog
        Try
            ' Make list of parameters
            Dim listParamText As New List(Of String)

            ' Build SQL Text
            Dim strSQL As String
            strSQL = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"

            ' Check each parameter
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Check For valid parameter name
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                If TypeOf spParam.Value Is String Then
                    ' Is a String, add including "Like"
                    listParamText.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    listParamText.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Add Param text
            If listParamText.Count > 0 Then
                strSQL &= " WHERE " & Join(listParamText.ToArray, " AND ")
            End If

            ' Only column names, commas and sort directions are allowed in the sort order
            If Not Regex.IsMatch(strOrderBy, "^\s*((\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            strSQL &= " ORDER BY " & strOrderBy

            ' Run Query
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtInventoryTransferLog
                    daSelect.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataTable: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Fetches the rows whose ID equals intID. An ID that matches nothing yields an empty table
    ''' rather than Nothing or an error.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDtInventoryTransferLog
        Try
            Dim strSQL As String
            strSQL = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog] WHERE [ID] = @ID"
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the .NET Integer, so @ID is sent as an
                ' int.
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtInventoryTransferLog
                    daSelect.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataTable: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' In this overload the sort order is checked before the SQL is built, so an invalid strOrderBy
    ''' fails before any command is created.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDtInventoryTransferLog
        Try
            ' Only column names, commas and sort directions are allowed in the sort order
            If Not Regex.IsMatch(strOrderBy, "^\s*((\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            Dim strSQL As String
            strSQL = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog] WHERE [ID] = @ID ORDER BY " & strOrderBy
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtInventoryTransferLog
                    daSelect.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataTable: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Loads the whole table, unfiltered and unsorted, into a new typed DataSet. When this method
    ''' is called with only a connection, VB picks this overload over the ParamArray one below,
    ''' which would also return every row.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsInventoryTransferLog
        Try
            Dim strSQL As String
            strSQL = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsInventoryTransferLog
                    ' The source-table name routes the rows into the DataSet's table named
                    ' "InventoryTransferLog"; if the typed DataSet had no table of that name, Fill
                    ' would add a new one instead.
                    daSelect.Fill(ds, "InventoryTransferLog")
                    Return ds
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataSet: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Reads the whole table ordered by strOrderBy, which is validated before any SQL is built.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDsInventoryTransferLog
        Try
            ' Only column names, commas and sort directions are allowed in the sort order
            If Not Regex.IsMatch(strOrderBy, "^\s*((\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            Dim strSQL As String
            strSQL = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog] ORDER BY " & strOrderBy
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsInventoryTransferLog
                    daSelect.Fill(ds, "InventoryTransferLog")
                    Return ds
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataSet: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' The DataSet counterpart of GetDataTable with parameters. It builds the WHERE clause the same
    ''' way and follows the same rules, but the rows go into clsDsInventoryTransferLog.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsInventoryTransferLog
        Try
            ' Make list of parameters
            Dim listParamText As New List(Of String)

            ' Build SQL Text
            Dim strSQL As String
            strSQL = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"

            ' Check each parameter
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Check For valid parameter name
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                listParamText.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Add Param text
            If listParamText.Count > 0 Then
                strSQL &= " WHERE " & Join(listParamText.ToArray, " AND ")
            End If

            ' Run Query
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsInventoryTransferLog
                    daSelect.Fill(ds, "InventoryTransferLog")
                    Return ds
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataSet: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' The DataSet counterpart of GetDataTableSort with parameters. The '@' check on each parameter
    ''' still runs before the ORDER BY is validated.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsInventoryTransferLog
        Try
            ' Make list of parameters
            Dim listParamText As New List(Of String)

            ' Build SQL Text
            Dim strSQL As String
            strSQL = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"

            ' Check each parameter
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Check For valid parameter name
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                listParamText.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Add Param text
            If listParamText.Count > 0 Then
                strSQL &= " WHERE " & Join(listParamText.ToArray, " AND ")
            End If

            ' Only column names, commas and sort directions are allowed in the sort order
            If Not Regex.IsMatch(strOrderBy, "^\s*((\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[\w+\]|\w+)(\.(\[\w+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            strSQL &= " ORDER BY " & strOrderBy

            ' Run Query
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsInventoryTransferLog
                    daSelect.Fill(ds, "InventoryTransferLog")
                    Return ds
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataSet: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' The DataSet counterpart of GetDataTableLike, with the same rule for choosing between LIKE
    ''' and '='.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsInventoryTransferLog
        Try
            ' Make list of parameters
            Dim listParamText As New List(Of String)

            ' Build SQL Text
            Dim strSQL As String
            strSQL = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity] FROM [InventoryTransferLog]"

            ' Check each parameter
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' Check For valid parameter name
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' A Value of Nothing or DBNull.Value is not a String, so such a parameter keeps
                ' '=' rather than LIKE.
                If TypeOf spParam.Value Is String Then
                    ' Is a String, add including "Like"
                    listParamText.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    listParamText.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Add Param text
            If listParamText.Count > 0 Then
                strSQL &= " WHERE " & Join(listParamText.ToArray, " AND ")
            End If

            ' Run Query
            Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsInventoryTransferLog
                    daSelect.Fill(ds, "InventoryTransferLog")
                    Return ds
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wraps any failure from building or running the query, and keeps the original as
            ' InnerException for the caller to inspect.
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataSet: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

End Class
