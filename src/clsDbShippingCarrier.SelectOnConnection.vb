#Region " Imports "

Option Strict On
Option Explicit On

Imports System.Data.SqlClient

#End Region

Partial Friend NotInheritable Class clsDbShippingCarrier

#Region " Methods - GetDataRow() "

    ''' <summary>
    ''' Returns the first row of the ShippingCarrier table, or Nothing if the table is empty. Fill
    ''' opens a closed connection and closes it again, and leaves an already open connection open.
    ''' </summary>
    Friend Shared Function GetDataRow( _
    ByVal scConnection As SqlConnection) _
    As clsDrShippingCarrier

        ' This starts as Nothing, so a query that finds no rows returns Nothing rather than
        ' failing.
        Dim drReturn As clsDrShippingCarrier = Nothing
        Try
            ' Create the query.
            Dim strQuery As String = _
             "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] " & _
             "FROM [ShippingCarrier]"

            ' Create the command.
            Using cmdCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                ' Set the command timeout.
                cmdCommand.CommandTimeout = 15

                ' Create the data adapter.
                Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                    ' Create the data table.
                    Using dtTable As New clsDtShippingCarrier
                        ' Fill the data table.
                        sdaAdapter.Fill(dtTable)
                        ' Only the first filled row is returned and any others are dropped.
                        ' Without an ORDER BY, the query does not fix which row comes first.
                        If dtTable.Rows.Count > 0 Then drReturn = DirectCast(dtTable.Rows(0), clsDrShippingCarrier)
                    End Using ' dtTable
                End Using ' sdaAdapter
            End Using ' cmdCommand
        Catch thrEx As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown unchanged so they are not wrapped in the
            ' ApplicationException below.
            Throw
        Catch ex As Exception
            ' Every other failure, including connection, timeout and SQL errors, becomes an
            ' ApplicationException that keeps the original as its inner exception. Callers catch
            ' that type.
            Throw New ApplicationException( _
             "clsDbShippingCarrier.GetDataRow: Error retrieving data from table ""ShippingCarrier"": " & _
             ex.Message, _
             ex)
        End Try
        ' This is Nothing when no row matched. The returned row is still attached to its table
        ' after the Using block ends.
        Return drReturn
    End Function

    ''' <summary>
    ''' Returns the first row whose columns equal every parameter's value. Each parameter name is
    ''' "@" plus a column name.
    ''' </summary>
    Friend Shared Function GetDataRow( _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) _
    As clsDrShippingCarrier

        Dim drReturn As clsDrShippingCarrier = Nothing
        Try
            ' Create a list for the search conditions.
            Dim lsConditions As New List(Of String)

            ' Create the base of the query.
            Dim strQuery As String = _
             "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] " & _
             "FROM [ShippingCarrier]"

            ' Check the parameters and build the conditions. 
            '  Also add the parameters to the parameters list.
            For Each sp As SqlParameter In aspParams
                ' A parameter name must start with "@" because the column name is taken from it by
                ' trimming the "@" off. For example, "@Code" yields the condition "[Code] =
                ' @Code". Any other name stops the whole call before the query runs.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     sp.ParameterName)
                End If
                ' Conditions are joined with AND, so a row must match every parameter. With no
                ' parameters the list stays empty, no WHERE is added, and the first row of the
                ' whole table is returned.
                lsConditions.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next sp

            ' Add the conditions onto the query.
            If lsConditions.Count > 0 Then strQuery += _
             " WHERE " & Join(lsConditions.ToArray(), " AND ")

            ' Create the command.
            Using cmdCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                ' Set the command timeout.
                cmdCommand.CommandTimeout = 15

                ' Add the parameters.
                cmdCommand.Parameters.AddRange(aspParams)

                ' Create the data adapter.
                Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                    ' Create the data table.
                    Using dtTable As New clsDtShippingCarrier
                        ' Fill the data table.
                        sdaAdapter.Fill(dtTable)
                        ' If several rows match every condition, only the first one is returned.
                        If dtTable.Rows.Count > 0 Then drReturn = DirectCast(dtTable.Rows(0), clsDrShippingCarrier)
                    End Using ' dtTable
                End Using ' sdaAdapter
            End Using ' cmdCommand
        Catch thrEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShippingCarrier.GetDataRow: Error retrieving data from table ""ShippingCarrier"": " & _
             ex.Message, _
             ex)
        End Try
        Return drReturn
    End Function

    ''' <summary>
    ''' Like GetDataRow with parameters, except that string values are matched with LIKE.
    ''' </summary>
    Friend Shared Function GetDataRowLike( _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) _
    As clsDrShippingCarrier

        Dim drReturn As clsDrShippingCarrier = Nothing
        Try
            ' Create a list for the search conditions.
            Dim lsConditions As New List(Of String)

            ' Create the base of the query.
            Dim strQuery As String = _
             "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] " & _
             "FROM [ShippingCarrier]"

            ' Check the parameters and build the conditions. 
            '  Also add the parameters to the parameters list.
            For Each sp As SqlParameter In aspParams
                ' The check runs before each condition is built, so a bad name stops the call
                ' without running any query.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     sp.ParameterName)
                End If
                ' String values are compared with LIKE, so any wildcards in the caller's value act
                ' as a pattern. Every other value, including Nothing or DBNull, is compared with
                ' "=".
                If TypeOf (sp.Value) Is String Then
                    lsConditions.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lsConditions.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next sp

            ' Add the conditions onto the query.
            If lsConditions.Count > 0 Then strQuery += _
             " WHERE " & Join(lsConditions.ToArray(), " AND ")

            ' Create the command.
            Using cmdCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                ' Set the command timeout.
                cmdCommand.CommandTimeout = 15

                ' Add the parameters.
                cmdCommand.Parameters.AddRange(aspParams)

                ' Create the data adapter.
                Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                    ' Create the data table.
                    Using dtTable As New clsDtShippingCarrier
                        ' Fill the data table.
                        sdaAdapter.Fill(dtTable)
                        ' If several rows match the patterns, only the first one is returned.
                        If dtTable.Rows.Count > 0 Then drReturn = DirectCast(dtTable.Rows(0), clsDrShippingCarrier)
                    End Using ' dtTable
                End Using ' sdaAdapter
            End Using ' cmdCommand
        Catch thrEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShippingCarrier.GetDataRow: Error retrieving data from table ""ShippingCarrier"": " & _
             ex.Message, _
             ex)
        End Try
        Return drReturn
    End Function

    ''' <summary>
    ''' Returns the carrier row with the given ID, or Nothing if there is none.
    ''' </summary>
    Friend Shared Function GetDataRow( _
    ByVal scConnection As SqlConnection, _
    ByVal intID As Integer) _
    As clsDrShippingCarrier

        Dim drReturn As clsDrShippingCarrier = Nothing
        Try
            ' Create the query.
            Dim strQuery As String = _
             "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] " & _
             "FROM [ShippingCarrier] " & _
             "WHERE [ID] = @ID"

            ' Create the command.
            Using cmdCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                ' Set the command timeout.
                cmdCommand.CommandTimeout = 15

                ' Add the parameters.
                cmdCommand.Parameters.AddWithValue("@ID", intID)

                ' Create the data adapter.
                Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                    ' Create the data table.
                    Using dtTable As New clsDtShippingCarrier
                        ' Fill the data table.
                        sdaAdapter.Fill(dtTable)
                        ' The ID filter returns at most the rows with that ID, and only the first
                        ' is returned.
                        If dtTable.Rows.Count > 0 Then drReturn = DirectCast(dtTable.Rows(0), clsDrShippingCarrier)
                    End Using ' dtTable
                End Using ' sdaAdapter
            End Using ' cmdCommand
        Catch thrEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShippingCarrier.GetDataRow: Error retrieving data from table ""ShippingCarrier"": " & _
             ex.Message, _
             ex)
        End Try
        Return drReturn
    End Function

#End Region ' Methods - GetDataRow()

#Region " Methods - GetDataTable() "

    ''' <summary>
    ''' Returns every carrier row in a new table. The caller owns the table and must dispose it.
    ''' </summary>
    Friend Shared Function GetDataTable( _
    ByVal scConnection As SqlConnection) _
    As clsDtShippingCarrier

        ' This is left unassigned on purpose. Every path either fills it or throws, so the return
        ' below always has a table.
        Dim dtReturn As clsDtShippingCarrier
        Try
            ' Create the query.
            Dim strQuery As String = _
             "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] " & _
             "FROM [ShippingCarrier]"

            ' Create the command.
            Using cmdCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                ' Set the command timeout.
                cmdCommand.CommandTimeout = 15

                ' Create the data adapter.
                Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                    ' Create the data table.
                    dtReturn = New clsDtShippingCarrier
                    ' Fill the data table.
                    sdaAdapter.Fill(dtReturn)
                End Using ' sdaAdapter
            End Using ' cmdCommand
        Catch thrEx As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown unchanged so they are not wrapped in the
            ' ApplicationException below.
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShippingCarrier.GetDataTable: Error retrieving data from table ""ShippingCarrier"": " & _
             ex.Message, _
             ex)
        End Try
        ' An empty table is returned when there are no rows, never Nothing.
        Return dtReturn
    End Function

    ''' <summary>
    ''' strOrderBy is appended as raw SQL text and must be a valid ORDER BY list, such as "[Name]
    ''' DESC". An empty string leaves "ORDER BY " with nothing after it, so the query fails and the
    ''' error is wrapped below.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection) _
    As clsDtShippingCarrier

        Dim dtReturn As clsDtShippingCarrier
        Try
            ' Create the query.
            Dim strQuery As String = _
             "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] " & _
             "FROM [ShippingCarrier] " & _
             "ORDER BY " & strOrderBy

            ' Create the command.
            Using cmdCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                ' Set the command timeout.
                cmdCommand.CommandTimeout = 15

                ' Create the data adapter.
                Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                    ' Create the data table.
                    dtReturn = New clsDtShippingCarrier
                    ' Fill the data table.
                    sdaAdapter.Fill(dtReturn)
                End Using ' sdaAdapter
            End Using ' cmdCommand
        Catch thrEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShippingCarrier.GetDataTable: Error retrieving data from table ""ShippingCarrier"": " & _
             ex.Message, _
             ex)
        End Try
        Return dtReturn
    End Function
    ''' <summary>
    ''' Returns every row whose columns equal all the parameters' values. With no parameters it
    ''' returns the whole table.
    ''' </summary>
    Friend Shared Function GetDataTable( _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) _
    As clsDtShippingCarrier

        Dim dtReturn As clsDtShippingCarrier
        Try
            ' Create a list for the search conditions.
            Dim lsConditions As New List(Of String)

            ' Create the base of the query.
            Dim strQuery As String = _
             "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] " & _
             "FROM [ShippingCarrier]"

            ' Check the parameters and build the conditions. 
            '  Also add the parameters to the parameters list.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     sp.ParameterName)
                End If
                ' This builds an equality condition from the parameter name. For example, "@HQID"
                ' gives "[HQID] = @HQID".
                lsConditions.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next sp

            ' Add the conditions onto the query.
            If lsConditions.Count > 0 Then strQuery += _
             " WHERE " & Join(lsConditions.ToArray(), " AND ")

            ' Create the command.
            Using cmdCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                ' Set the command timeout.
                cmdCommand.CommandTimeout = 15

                ' Add the parameters.
                cmdCommand.Parameters.AddRange(aspParams)

                ' Create the data adapter.
                Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                    ' Create the data table.
                    dtReturn = New clsDtShippingCarrier
                    ' Fill the data table.
                    sdaAdapter.Fill(dtReturn)
                End Using ' sdaAdapter
            End Using ' cmdCommand
        Catch thrEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShippingCarrier.GetDataTable: Error retrieving data from table ""ShippingCarrier"": " & _
             ex.Message, _
             ex)
        End Try
        Return dtReturn
    End Function

    ''' <summary>
    ''' strOrderBy comes before the connection because a ParamArray must be the last parameter. The
    ''' ORDER BY clause is added after the WHERE clause, since SQL requires that order.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) _
    As clsDtShippingCarrier

        Dim dtReturn As clsDtShippingCarrier
        Try
            ' Create a list for the search conditions.
            Dim lsConditions As New List(Of String)

            ' Create the base of the query.
            Dim strQuery As String = _
             "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] " & _
             "FROM [ShippingCarrier]"

            ' Check the parameters and build the conditions. 
            '  Also add the parameters to the parameters list.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     sp.ParameterName)
                End If
                ' This builds an equality condition. The ORDER BY text is added only after all
                ' conditions have been joined.
                lsConditions.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next sp

            ' Add the conditions onto the query.
            If lsConditions.Count > 0 Then strQuery += _
             " WHERE " & Join(lsConditions.ToArray(), " AND ")

            ' Add the order by clause.
            strQuery += " ORDER BY " & strOrderBy

            ' Create the command.
            Using cmdCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                ' Set the command timeout.
                cmdCommand.CommandTimeout = 15

                ' Add the parameters.
                cmdCommand.Parameters.AddRange(aspParams)

                ' Create the data adapter.
                Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                    ' Create the data table.
                    dtReturn = New clsDtShippingCarrier
                    ' Fill the data table.
                    sdaAdapter.Fill(dtReturn)
                End Using ' sdaAdapter
            End Using ' cmdCommand
        Catch thrEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShippingCarrier.GetDataTable: Error retrieving data from table ""ShippingCarrier"": " & _
             ex.Message, _
             ex)
        End Try
        Return dtReturn
    End Function

    ''' <summary>
    ''' Returns every row matching all parameters, using LIKE for string values and "=" for all
    ''' others.
    ''' </summary>
    Friend Shared Function GetDataTableLike( _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) _
    As clsDtShippingCarrier

        Dim dtReturn As clsDtShippingCarrier
        Try
            ' Create a list for the search conditions.
            Dim lsConditions As New List(Of String)

            ' Create the base of the query.
            Dim strQuery As String = _
             "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] " & _
             "FROM [ShippingCarrier]"

            ' Check the parameters and build the conditions. 
            '  Also add the parameters to the parameters list.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     sp.ParameterName)
                End If
                ' A string value makes its column a LIKE match, and any other value keeps an exact
                ' match.
                If TypeOf (sp.Value) Is String Then
                    lsConditions.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lsConditions.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next sp

            ' Add the conditions onto the query.
            If lsConditions.Count > 0 Then strQuery += _
             " WHERE " & Join(lsConditions.ToArray(), " AND ")

            ' Create the command.
            Using cmdCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                ' Set the command timeout.
                cmdCommand.CommandTimeout = 15

                ' Add the parameters.
                cmdCommand.Parameters.AddRange(aspParams)

                ' Create the data adapter.
                Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                    ' Create the data table.
                    dtReturn = New clsDtShippingCarrier
                    ' Fill the data table.
                    sdaAdapter.Fill(dtReturn)
                End Using ' sdaAdapter
            End Using ' cmdCommand
        Catch thrEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShippingCarrier.GetDataTable: Error retrieving data from table ""ShippingCarrier"": " & _
             ex.Message, _
             ex)
        End Try
        Return dtReturn
    End Function

    ''' <summary>
    ''' This combines LIKE filtering with sorting. strOrderBy is appended after the WHERE clause as
    ''' raw SQL text.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) _
    As clsDtShippingCarrier

        Dim dtReturn As clsDtShippingCarrier
        Try
            ' Create a list for the search conditions.
            Dim lsConditions As New List(Of String)

            ' Create the base of the query.
            Dim strQuery As String = _
             "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] " & _
             "FROM [ShippingCarrier]"

            ' Check the parameters and build the conditions. 
            '  Also add the parameters to the parameters list.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & _
                     sp.ParameterName)
                End If
                ' A string value makes its column a LIKE match, and any other value keeps an exact
                ' match.
                If TypeOf (sp.Value) Is String Then
                    lsConditions.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lsConditions.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next sp

            ' Add the conditions onto the query.
            If lsConditions.Count > 0 Then strQuery += _
             " WHERE " & Join(lsConditions.ToArray(), " AND ")

            ' Add the order by clause.
            strQuery += " ORDER BY " & strOrderBy

            ' Create the command.
            Using cmdCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                ' Set the command timeout.
                cmdCommand.CommandTimeout = 15

                ' Add the parameters.
                cmdCommand.Parameters.AddRange(aspParams)

                ' Create the data adapter.
                Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                    ' Create the data table.
                    dtReturn = New clsDtShippingCarrier
                    ' Fill the data table.
                    sdaAdapter.Fill(dtReturn)
                End Using ' sdaAdapter
            End Using ' cmdCommand
        Catch thrEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShippingCarrier.GetDataTable: Error retrieving data from table ""ShippingCarrier"": " & _
             ex.Message, _
             ex)
        End Try
        Return dtReturn
    End Function

    ''' <summary>
    ''' Returns a table holding the rows with the given ID. When no row has that ID, the table is
    ''' empty rather than Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable( _
    ByVal scConnection As SqlConnection, _
    ByVal intID As Integer) _
    As clsDtShippingCarrier

        Dim dtReturn As clsDtShippingCarrier
        Try
            ' Create the query.
            Dim strQuery As String = _
             "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] " & _
             "FROM [ShippingCarrier] " & _
             "WHERE [ID] = @ID"

            ' Create the command.
            Using cmdCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                ' Set the command timeout.
                cmdCommand.CommandTimeout = 15

                ' Add the parameters.
                cmdCommand.Parameters.AddWithValue("@ID", intID)

                ' Create the data adapter.
                Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                    ' Create the data table.
                    dtReturn = New clsDtShippingCarrier
                    ' Fill the data table.
                    sdaAdapter.Fill(dtReturn)
                End Using ' sdaAdapter
            End Using ' cmdCommand
        Catch thrEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShippingCarrier.GetDataTable: Error retrieving data from table ""ShippingCarrier"": " & _
             ex.Message, _
             ex)
        End Try
        Return dtReturn
    End Function

    Friend Shared Function GetDataTableSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal intID As Integer) _
    As clsDtShippingCarrier

        Dim dtReturn As clsDtShippingCarrier
        Try
            ' Create the query.
            Dim strQuery As String = _
             "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] " & _
             "FROM [ShippingCarrier] " & _
             "WHERE [ID] = @ID " & _
             "ORDER BY " & strOrderBy

            ' Create the command.
            Using cmdCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                ' Set the command timeout.
                cmdCommand.CommandTimeout = 15

                ' Add the parameters.
                cmdCommand.Parameters.AddWithValue("@ID", intID)

                ' Create the data adapter.
                Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                    ' Create the data table.
                    dtReturn = New clsDtShippingCarrier
                    ' Fill the data table.
                    sdaAdapter.Fill(dtReturn)
                End Using ' sdaAdapter
            End Using ' cmdCommand
        Catch thrEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShippingCarrier.GetDataTable: Error retrieving data from table ""ShippingCarrier"": " & _
             ex.Message, _
             ex)
        End Try
        Return dtReturn
    End Function

#End Region ' Methods - GetDataTable()

#Region " Methods - GetDataSet() "

    ''' <summary>
    ''' Fills a new data set under the table name "ShippingCarrier". The caller owns the data set
    ''' and must dispose it.
    ''' </summary>
    Friend Shared Function GetDataSet( _
    ByVal scConnection As SqlConnection) _
    As clsDsShippingCarrier

        Dim dsReturn As clsDsShippingCarrier
        Try
            ' Create the query.
            Dim strQuery As String = _
             "SELECT [ID], [Name], [URL], [TrackingURL], [ShippingURL], [LastUpdated], [DBTimeStamp], [HQID], [Code] " & _
             "FROM [ShippingCarrier]"

            ' Create the command.
            Using cmdCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                ' Set the command timeout.
                cmdCommand.CommandTimeout = 15

                ' Create the data adapter.
                Using sdaAdapter As New SqlDataAdapter(cmdCommand)
                    ' Create the data set.
                    dsReturn = New clsDsShippingCarrier
                    ' Fill the data set.
                    sdaAdapter.Fill(dsReturn, "ShippingCarrier")
                End Using ' sdaAdapter
            End Using ' cmdCommand
        Catch thrEx As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown unchanged so they are not wrapped in the
            ' ApplicationException below.
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbShippingCarrier.GetDataSet: Error retrieving data from table ""ShippingCarrier"": " & _
             ex.Message, _
             ex)
        End Try
        ' Every path either assigns the data set or throws, so this always returns a data set.
        Return dsReturn
    End Function

#End Region ' Methods - GetDataSet()


End Class
