' Reads rows of the InventoryTransferLog table into typed ADO.NET containers: a filled
' clsDsInventoryTransferLog dataset, a clsDtInventoryTransferLog table, or a single
' clsDrInventoryTransferLog row. The methods returning the dataset open their own connection from
' Settings.RmsConnectionString on each call. The table and row methods run on a connection the
' caller supplies and keeps. Filters come either as an integer bound to @ID or as SqlParameter
' objects whose names become column names in an AND-joined WHERE clause, and the Like variants
' match string values with LIKE. Sort text is appended verbatim after CheckOrderBy screens it, and
' each query method rethrows ThreadAbortException as is while wrapping any other failure in an
' ApplicationException.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbInventoryTransferLog


#Region " Public Shared Methods "

    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
                              ByVal ParamArray aspParams() As SqlParameter) As clsDsInventoryTransferLog
        Try
            ' Holds one condition per parameter, in the order the parameters were passed, for
            ' joining with AND below.
            Dim asCriteria As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity]" & _
                            " FROM [InventoryTransferLog]"
            ' Every name is checked before any connection is opened, so a bad name fails without a
            ' round trip to the server.
            For Each sp As SqlParameter In aspParams
                ' The column name is taken from the parameter name, so a parameter must be named
                ' after a real column of InventoryTransferLog, with the "@" prefix.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Only values of type String get LIKE, so the caller controls wildcards by putting
                ' % or _ in the value itself. A value with no wildcard behaves like equality. Any
                ' other type, including DBNull, gets "=".
                If TypeOf sp.Value Is String Then
                    ' Trim strips "@" from both ends of the name, so "@ItemID" yields the column
                    ' reference [ItemID] while the original name stays the placeholder.
                    asCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    asCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next sp
            ' With no parameters the WHERE clause is left out entirely and all rows of the table
            ' are returned, in the order given by strOrderBy.
            If asCriteria.Count > 0 Then
                strSQL &= " WHERE " & Join(asCriteria.ToArray, " AND ")
            End If
            ' The check runs before the text is appended, so a rejected sort expression throws
            ' here and the catch below wraps it like any other error.
            CheckOrderBy(strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy

            ' Each call opens and disposes its own connection, so nothing stays open between
            ' calls. The returned dataset is disconnected.
            Dim scConnection As New SqlConnection(Settings.RmsConnectionString)
            Using scConnection
                scConnection.Open()
                Dim scCommand As New SqlCommand(strSQL, scConnection)
                Using scCommand
                    ' The timeout is in seconds and applies to the whole Fill.
                    scCommand.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are added to this command, and ADO.NET
                    ' refuses a parameter already held by another command's collection. A caller
                    ' should therefore build fresh parameters for each call rather than reuse
                    ' them.
                    scCommand.Parameters.AddRange(aspParams)
                    Dim daAdapter As New SqlDataAdapter(scCommand)
                    Using daAdapter
                        Dim dsReturn As New clsDsInventoryTransferLog
                        ' Rows go into the dataset's table named "InventoryTransferLog". If
                        ' nothing matches, that table is simply left empty, with no error.
                        daAdapter.Fill(dsReturn, "InventoryTransferLog")
                        ' Returning from inside the Using blocks disposes the adapter, the command
                        ' and the connection before the dataset reaches the caller.
                        Return dsReturn
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Lets thread aborts pass through unwrapped, so they are not mistaken for data errors
            ' by callers that catch ApplicationException.
            Throw
        Catch ex As Exception
            ' Any other failure, including the parameter-name and sort checks above, becomes an
            ' ApplicationException. Its message carries the inner message, and the original is
            ' kept as InnerException.
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataSet: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Fetches rows whose [ID] equals intID into a new typed dataset, using a connection opened and
    ''' disposed within the call.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsInventoryTransferLog
        Try
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity]" & _
                              " FROM [InventoryTransferLog] WHERE [ID] = @ID"
            Dim scConnection As New SqlConnection(Settings.RmsConnectionString)
            Using scConnection
                scConnection.Open()
                Dim scCommand As New SqlCommand(strSQL, scConnection)
                Using scCommand
                    scCommand.CommandTimeout = 15
                    ' AddWithValue infers the parameter type from the Integer argument, so @ID is
                    ' sent as an int.
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Dim daAdapter As New SqlDataAdapter(scCommand)
                    Using daAdapter
                        Dim dsReturn As New clsDsInventoryTransferLog
                        daAdapter.Fill(dsReturn, "InventoryTransferLog")
                        Return dsReturn
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataSet: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same as GetDataSet but with an ORDER BY. The sort text is screened first, so a rejected
    ''' expression fails before any connection is opened.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsInventoryTransferLog
        Try
            CheckOrderBy(strOrderBy)
            ' strOrderBy is concatenated into the SQL rather than bound as a parameter, because
            ' ORDER BY cannot take column names from parameters.
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity]" & _
                              " FROM [InventoryTransferLog] WHERE [ID] = @ID ORDER BY " & strOrderBy
            Dim scConnection As New SqlConnection(Settings.RmsConnectionString)
            Using scConnection
                scConnection.Open()
                Dim scCommand As New SqlCommand(strSQL, scConnection)
                Using scCommand
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Dim daAdapter As New SqlDataAdapter(scCommand)
                    Using daAdapter
                        Dim dsReturn As New clsDsInventoryTransferLog
                        daAdapter.Fill(dsReturn, "InventoryTransferLog")
                        Return dsReturn
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataSet: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs the same query as GetDataSet with the same result shape. Only the method name in a
    ''' failure message differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsInventoryTransferLog
        Try
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity]" & _
                              " FROM [InventoryTransferLog] WHERE [ID] = @ID"
            Dim scConnection As New SqlConnection(Settings.RmsConnectionString)
            Using scConnection
                scConnection.Open()
                Dim scCommand As New SqlCommand(strSQL, scConnection)
                Using scCommand
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Dim daAdapter As New SqlDataAdapter(scCommand)
                    Using daAdapter
                        Dim dsReturn As New clsDsInventoryTransferLog
                        daAdapter.Fill(dsReturn, "InventoryTransferLog")
                        Return dsReturn
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetRecord: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsInventoryTransferLog
        Try
            Dim asCriteria As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity]" & _
                            " FROM [InventoryTransferLog]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Unlike the Like variants there is no type test here, so a string value
                ' containing % is compared literally.
                asCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next sp
            If asCriteria.Count > 0 Then
                strSQL &= " WHERE " & Join(asCriteria.ToArray, " AND ")
            End If

            Dim scConnection As New SqlConnection(Settings.RmsConnectionString)
            Using scConnection
                scConnection.Open()
                Dim scCommand As New SqlCommand(strSQL, scConnection)
                Using scCommand
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)
                    Dim daAdapter As New SqlDataAdapter(scCommand)
                    Using daAdapter
                        Dim dsReturn As New clsDsInventoryTransferLog
                        daAdapter.Fill(dsReturn, "InventoryTransferLog")
                        Return dsReturn
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetRecord: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsInventoryTransferLog
        Try
            Dim asCriteria As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity]" & _
                            " FROM [InventoryTransferLog]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                If TypeOf sp.Value Is String Then
                    asCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    asCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next sp
            If asCriteria.Count > 0 Then
                strSQL &= " WHERE " & Join(asCriteria.ToArray, " AND ")
            End If

            Dim scConnection As New SqlConnection(Settings.RmsConnectionString)
            Using scConnection
                scConnection.Open()
                Dim scCommand As New SqlCommand(strSQL, scConnection)
                Using scCommand
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)
                    Dim daAdapter As New SqlDataAdapter(scCommand)
                    Using daAdapter
                        Dim dsReturn As New clsDsInventoryTransferLog
                        daAdapter.Fill(dsReturn, "InventoryTransferLog")
                        Return dsReturn
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetRecord: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Reads the whole table over the caller's connection and returns its first row, or Nothing
    ''' when the table is empty. The query has no ORDER BY, so which row comes first is whatever the
    ''' server returns first.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDbInventoryTransferLog.clsDrInventoryTransferLog
        Dim drReturn As clsDbInventoryTransferLog.clsDrInventoryTransferLog = Nothing
        Try
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity]" & _
                                  " FROM [InventoryTransferLog]"
            ' The caller owns scConnection. SqlDataAdapter.Fill opens a closed connection and
            ' closes it again afterwards, and leaves an already open one open.
            Dim scCommand As New SqlCommand(strSQL, scConnection)
            Using scCommand
                scCommand.CommandTimeout = 15
                Dim daAdapter As New SqlDataAdapter(scCommand)
                Using daAdapter
                    Dim dtReturn As New clsDbInventoryTransferLog.clsDtInventoryTransferLog
                    Using dtReturn
                        ' The typed table builds its rows as clsDrInventoryTransferLog, which the
                        ' DirectCast below depends on.
                        daAdapter.Fill(dtReturn)
                        ' An empty result leaves drReturn as Nothing, so callers must test for
                        ' Nothing rather than expect an exception.
                        If dtReturn.Rows.Count > 0 Then
                            drReturn = DirectCast(dtReturn.Rows(0), clsDbInventoryTransferLog.clsDrInventoryTransferLog)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataRow: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
        ' Reached after a normal fill as well as after an empty one; failures never get here
        ' because the catch throws.
        Return drReturn
    End Function

    ''' <summary>
    ''' Filters by exact equality on each parameter's column over the caller's connection and
    ''' returns only the first matching row, or Nothing. Extra matches are read into the table but
    ''' dropped.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                      ByVal ParamArray aspParams() As SqlParameter) _
                                      As clsDbInventoryTransferLog.clsDrInventoryTransferLog
        Dim drReturn As clsDbInventoryTransferLog.clsDrInventoryTransferLog = Nothing
        Try
            Dim asCriteria As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity]" & _
                            " FROM [InventoryTransferLog]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Every parameter becomes an "=" condition, so this overload never uses LIKE, even
                ' for strings.
                asCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next sp
            If asCriteria.Count > 0 Then
                strSQL &= " WHERE " & Join(asCriteria.ToArray, " AND ")
            End If

            Dim scCommand As New SqlCommand(strSQL, scConnection)
            Using scCommand
                scCommand.CommandTimeout = 15
                ' As in the dataset methods, the passed SqlParameter objects are attached to this
                ' command, so they cannot be handed straight to another command afterwards.
                scCommand.Parameters.AddRange(aspParams)
                Dim daAdapter As New SqlDataAdapter(scCommand)
                Using daAdapter
                    Dim dtReturn As New clsDbInventoryTransferLog.clsDtInventoryTransferLog
                    Using dtReturn
                        daAdapter.Fill(dtReturn)
                        If dtReturn.Rows.Count > 0 Then
                            drReturn = DirectCast(dtReturn.Rows(0), clsDbInventoryTransferLog.clsDrInventoryTransferLog)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataRow: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
        Return drReturn
    End Function

    ''' <summary>
    ''' Like the GetDataRow overload with parameters, but String values are compared with LIKE, so a
    ''' pattern such as "%X" can match several rows, of which only the first is returned.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
                                      ByVal ParamArray aspParams() As SqlParameter) _
                                      As clsDbInventoryTransferLog.clsDrInventoryTransferLog
        Dim drReturn As clsDbInventoryTransferLog.clsDrInventoryTransferLog = Nothing
        Try
            Dim asCriteria As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity]" & _
                            " FROM [InventoryTransferLog]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Type test on the value decides the operator: a String value gives LIKE, any
                ' other value gives "=".
                If TypeOf sp.Value Is String Then
                    asCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    asCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next sp
            If asCriteria.Count > 0 Then
                strSQL &= " WHERE " & Join(asCriteria.ToArray, " AND ")
            End If

            Dim scCommand As New SqlCommand(strSQL, scConnection)
            Using scCommand
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Dim daAdapter As New SqlDataAdapter(scCommand)
                Using daAdapter
                    Dim dtReturn As New clsDbInventoryTransferLog.clsDtInventoryTransferLog
                    Using dtReturn
                        daAdapter.Fill(dtReturn)
                        If dtReturn.Rows.Count > 0 Then
                            drReturn = DirectCast(dtReturn.Rows(0), clsDbInventoryTransferLog.clsDrInventoryTransferLog)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataRow: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
        Return drReturn
    End Function

    ''' <summary>
    ''' Looks up the row with [ID] = intID on the caller's connection and returns it, or Nothing
    ''' when no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                      ByVal intID As Integer) As clsDbInventoryTransferLog.clsDrInventoryTransferLog
        Dim drReturn As clsDbInventoryTransferLog.clsDrInventoryTransferLog = Nothing
        Try
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity]" & _
                                  " FROM [InventoryTransferLog] WHERE [ID] = @ID"
            Dim scCommand As New SqlCommand(strSQL, scConnection)
            Using scCommand
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Dim daAdapter As New SqlDataAdapter(scCommand)
                Using daAdapter
                    Dim dtReturn As New clsDbInventoryTransferLog.clsDtInventoryTransferLog
                    Using dtReturn
                        daAdapter.Fill(dtReturn)
                        If dtReturn.Rows.Count > 0 Then
                            drReturn = DirectCast(dtReturn.Rows(0), clsDbInventoryTransferLog.clsDrInventoryTransferLog)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataRow: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
        Return drReturn
    End Function

    ''' <summary>
    ''' Fills and returns a new typed table with every row of InventoryTransferLog, unsorted and
    ''' unfiltered, over the caller's connection. The table is not disposed here, so the caller gets
    ''' it ready to use.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDbInventoryTransferLog.clsDtInventoryTransferLog
        Try
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity]" & _
                                  " FROM [InventoryTransferLog]"
            Dim scCommand As New SqlCommand(strSQL, scConnection)
            Using scCommand
                scCommand.CommandTimeout = 15
                Dim daAdapter As New SqlDataAdapter(scCommand)
                Using daAdapter
                    Dim dtReturn As New clsDbInventoryTransferLog.clsDtInventoryTransferLog
                    daAdapter.Fill(dtReturn)
                    Return dtReturn
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataTable: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same as GetDataTable but sorted by strOrderBy, which is screened by CheckOrderBy and then
    ''' appended to the SQL as given.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                            ByVal scConnection As SqlConnection) As clsDbInventoryTransferLog.clsDtInventoryTransferLog
        Try
            ' Runs before the SQL is built, so a rejected expression throws and is wrapped by the
            ' catch without touching the connection.
            CheckOrderBy(strOrderBy)
            Dim strSQL As String = "SELECT [ID], [ItemID], [DetailID], [Quantity], [DateTransferred], [StoreID], [DBTimeStamp], [ReferenceID], [ReasonCodeID], [CashierID], [Type], [ReferenceEntryID], [Cost], [BatchNumber], [ComputedQuantity]" & _
                                  " FROM [InventoryTransferLog] ORDER BY " & strOrderBy
            Dim scCommand As New SqlCommand(strSQL, scConnection)
            Using scCommand
                scCommand.CommandTimeout = 15
                Dim daAdapter As New SqlDataAdapter(scCommand)
                Using daAdapter
                    Dim dtReturn As New clsDbInventoryTransferLog.clsDtInventoryTransferLog
                    daAdapter.Fill(dtReturn)
                    Return dtReturn
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbInventoryTransferLog.GetDataTable: Error retrieving data from table ""InventoryTransferLog"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region " Private Shared Methods "

    Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
        ' Nothing is let through without any test. The callers then append it to the SQL
        ' unchanged.
        If strOrderBy Is Nothing Then Return
        ' String.Contains is an ordinal, case-sensitive match, so each of the four sequences is
        ' caught wherever it appears in the text.
        If strOrderBy.Contains(";") OrElse strOrderBy.Contains("--") OrElse _
           strOrderBy.Contains("'") OrElse strOrderBy.Contains("/*") Then
            Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
        End If
    End Sub

#End Region

End Class
