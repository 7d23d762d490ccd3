' Reads rows of the ShippingService table into the typed containers clsDrShippingService,
' clsDtShippingService and clsDsShippingService through ADO.NET SqlClient. Every Shared method
' here opens its own connection from modDeclarations.Settings.RmsConnectionString and runs one
' SELECT of the same fixed column list with a 15-second timeout. It then fills a new container
' with a SqlDataAdapter and closes the connection, so the methods share no state and can be called
' in any order. Filters come as a single [ID] value, as SqlParameter objects whose names become
' equality conditions, or, in the Like methods, as string parameters compared with LIKE. The Sort
' methods append caller text as ORDER BY, and any failure except ThreadAbortException reaches the
' caller as an ApplicationException with the original exception kept as InnerException.
Partial Friend NotInheritable Class clsDbShippingService


#Region " Shared Methods "

    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrShippingService

        ' Stays Nothing unless the fill below returns at least one row, which is how a missing ID
        ' reaches the caller.
        Dim drData As clsDrShippingService = Nothing
        Try

            ' Const works here because nothing is added at run time. The same column list is
            ' repeated in every method of this file, so a column added to the table has to be
            ' added to each copy for it to be read.
            Const strSql As String = "" & _
             "SELECT " & _
             "[ID], " & _
             "[CarrierID], " & _
             "[Name], " & _
             "[ChargeByWeight], " & _
             "[Interpolate], " & _
             "[Value1], " & _
             "[Charge1], " & _
             "[Value2], " & _
             "[Charge2], " & _
             "[Value3], " & _
             "[Charge3], " & _
             "[Value4], " & _
             "[Charge4], " & _
             "[Value5], " & _
             "[Charge5], " & _
             "[Value6], " & _
             "[Charge6], " & _
             "[Value7], " & _
             "[Charge7], " & _
             "[Value8], " & _
             "[Charge8], " & _
             "[Value9], " & _
             "[Charge9], " & _
             "[Value10], " & _
             "[Charge10], " & _
             "[Value11], " & _
             "[Charge11], " & _
             "[Value12], " & _
             "[Charge12], " & _
             "[Value13], " & _
             "[Charge13], " & _
             "[Value14], " & _
             "[Charge14], " & _
             "[Value15], " & _
             "[Charge15], " & _
             "[LastUpdated], " & _
             "[DBTimeStamp], " & _
             "[HQID], " & _
             "[Code] " & _
             "FROM [ShippingService] " & _
             "WHERE [ID] = @ID"


            ' A new connection per call. The Using block disposes it even when Open, Fill or the
            ' cast throws, in which case the Close call below is skipped.
            Using sqlConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                ' Fill finds the connection already open and therefore leaves it open instead of
                ' opening and closing it itself, so the explicit Close below is what ends it.
                sqlConnection.Open()
                Using sqlCommand As New SqlClient.SqlCommand(strSql, sqlConnection)
                    ' Timeout in seconds. A query running longer raises a SqlException, which the
                    ' general handler below wraps.
                    sqlCommand.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument. For example,
                    ' intID 7 matches only the row whose [ID] is 7.
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        ' The typed table only carries the result here. It is disposed when this
                        ' block ends, and only the row reference taken from it leaves the method.
                        Using dtData As New clsDtShippingService
                            ' Fill adds one row to dtData per result row and adds none when the ID
                            ' is not found.
                            sqlAdapter.Fill(dtData)
                            ' Zero rows leaves drData as Nothing. If several rows shared the ID,
                            ' only the first in result order would be returned.
                            If dtData.Rows.Count > 0 Then
                                ' DirectCast does no conversion: if the row is not a
                                ' clsDrShippingService it throws InvalidCastException, which the
                                ' general handler wraps.
                                drData = DirectCast(dtData.Rows(0), clsDrShippingService)
                            End If
                        End Using
                    End Using
                End Using
                ' Disposal at End Using would also close the connection, so closing first changes
                ' nothing when both run.
                sqlConnection.Close()
            End Using

        Catch Ex1 As System.Threading.ThreadAbortException
            ' Rethrown as is, so a thread abort is not wrapped by the general handler below and
            ' presented as a data error.
            Throw
        Catch ex As Exception
            ' Connection, timeout, SQL and cast failures all become an ApplicationException whose
            ' message names the method and table and appends the original message. The original
            ' stays in InnerException with its stack and SqlException details.
            Throw New ApplicationException("clsDbShippingService.GetDataRow: Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try
        ' Reached only when no exception escaped, so Nothing here means the ID was not found.
        Return drData

    End Function

    ''' <summary>
    ''' Returns every row of ShippingService, unfiltered and in no guaranteed order, in a new typed
    ''' table. An empty table in the database gives a table with zero rows, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtShippingService

        ' Assigned only inside the Try block. When anything fails, the exception leaves the method
        ' before the Return is reached.
        Dim dtData As clsDtShippingService
        Try

            Const strSql As String = "" & _
             "SELECT " & _
             "[ID], " & _
             "[CarrierID], " & _
             "[Name], " & _
             "[ChargeByWeight], " & _
             "[Interpolate], " & _
             "[Value1], " & _
             "[Charge1], " & _
             "[Value2], " & _
             "[Charge2], " & _
             "[Value3], " & _
             "[Charge3], " & _
             "[Value4], " & _
             "[Charge4], " & _
             "[Value5], " & _
             "[Charge5], " & _
             "[Value6], " & _
             "[Charge6], " & _
             "[Value7], " & _
             "[Charge7], " & _
             "[Value8], " & _
             "[Charge8], " & _
             "[Value9], " & _
             "[Charge9], " & _
             "[Value10], " & _
             "[Charge10], " & _
             "[Value11], " & _
             "[Charge11], " & _
             "[Value12], " & _
             "[Charge12], " & _
             "[Value13], " & _
             "[Charge13], " & _
             "[Value14], " & _
             "[Charge14], " & _
             "[Value15], " & _
             "[Charge15], " & _
             "[LastUpdated], " & _
             "[DBTimeStamp], " & _
             "[HQID], " & _
             "[Code] " & _
             "FROM [ShippingService]"


            ' Same connection handling as GetDataRow: opened here, left open by Fill, then closed
            ' and disposed at the end.
            Using sqlConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlClient.SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        ' Created after the command and adapter exist and not disposed here, so
                        ' the caller owns the returned table.
                        dtData = New clsDtShippingService
                        sqlAdapter.Fill(dtData)
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch Ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try
        Return dtData

    End Function

    ''' <summary>
    ''' Same result as the parameterless GetDataTable, but rows come back ordered by strOrderBy,
    ''' which is placed after ORDER BY exactly as passed.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtShippingService

        Dim dtData As clsDtShippingService
        Try

            ' Dim rather than Const because the text ends with run-time input. strOrderBy must be
            ' valid T-SQL sort text such as "[CarrierID], [Name] DESC". An empty string leaves a
            ' bare ORDER BY that the server rejects as a syntax error, which surfaces as an
            ' ApplicationException.
            Dim strSql As String = "" & _
             "SELECT " & _
             "[ID], " & _
             "[CarrierID], " & _
             "[Name], " & _
             "[ChargeByWeight], " & _
             "[Interpolate], " & _
             "[Value1], " & _
             "[Charge1], " & _
             "[Value2], " & _
             "[Charge2], " & _
             "[Value3], " & _
             "[Charge3], " & _
             "[Value4], " & _
             "[Charge4], " & _
             "[Value5], " & _
             "[Charge5], " & _
             "[Value6], " & _
             "[Charge6], " & _
             "[Value7], " & _
             "[Charge7], " & _
             "[Value8], " & _
             "[Charge8], " & _
             "[Value9], " & _
             "[Charge9], " & _
             "[Value10], " & _
             "[Charge10], " & _
             "[Value11], " & _
             "[Charge11], " & _
             "[Value12], " & _
             "[Charge12], " & _
             "[Value13], " & _
             "[Charge13], " & _
             "[Value14], " & _
             "[Charge14], " & _
             "[Value15], " & _
             "[Charge15], " & _
             "[LastUpdated], " & _
             "[DBTimeStamp], " & _
             "[HQID], " & _
             "[Code] " & _
             "FROM [ShippingService] " & _
             "ORDER BY " & strOrderBy

            ' Opened, filled and closed exactly as in the unsorted GetDataTable. Only the SQL text
            ' differs.
            Using sqlConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlClient.SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        ' A fresh table per call, so two sorted reads never share rows.
                        dtData = New clsDtShippingService
                        sqlAdapter.Fill(dtData)
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch Ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try
        Return dtData

    End Function

    '-----------------------------------------------------------
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtShippingService

        ' Builds an AND-joined equality filter from the parameters. Each parameter name without
        ' its @ is used as a column name, so names must match ShippingService columns.
        Dim dtData As clsDtShippingService
        Try

            ' Holds one condition per parameter, in array order. It stays empty when no parameters
            ' are passed, and the query then returns every row.
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "" & _
             "SELECT " & _
             "[ID], " & _
             "[CarrierID], " & _
             "[Name], " & _
             "[ChargeByWeight], " & _
             "[Interpolate], " & _
             "[Value1], " & _
             "[Charge1], " & _
             "[Value2], " & _
             "[Charge2], " & _
             "[Value3], " & _
             "[Charge3], " & _
             "[Value4], " & _
             "[Charge4], " & _
             "[Value5], " & _
             "[Charge5], " & _
             "[Value6], " & _
             "[Charge6], " & _
             "[Value7], " & _
             "[Charge7], " & _
             "[Value8], " & _
             "[Charge8], " & _
             "[Value9], " & _
             "[Charge9], " & _
             "[Value10], " & _
             "[Charge10], " & _
             "[Value11], " & _
             "[Charge11], " & _
             "[Value12], " & _
             "[Charge12], " & _
             "[Value13], " & _
             "[Charge13], " & _
             "[Value14], " & _
             "[Charge14], " & _
             "[Value15], " & _
             "[Charge15], " & _
             "[LastUpdated], " & _
             "[DBTimeStamp], " & _
             "[HQID], " & _
             "[Code] " & _
             "FROM [ShippingService]"

            ' Example: @CarrierID = 3 and @Name = "Ground" produce " WHERE [CarrierID] =
            ' @CarrierID AND [Name] = @Name".
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' A name without the leading @ such as "CarrierID" is refused before any
                ' connection opens. This ApplicationException is itself caught and wrapped by the
                ' general handler below.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim removes @ characters from both ends, so "@Name" yields the column [Name]
                ' while the placeholder keeps the full "@Name". The name goes into the text as
                ' given, so it must be an actual column name.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' This guard keeps an empty parameter array from leaving a dangling WHERE.
            If lstWhere.Count > 0 Then
                strSql += " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using sqlConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlClient.SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' Attaches the same parameter objects the conditions were built from, so every
                    ' placeholder in the WHERE text has a value. An empty array adds nothing.
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        dtData = New clsDtShippingService
                        ' Every condition must hold for a row to be returned. No match gives an
                        ' empty table, not Nothing.
                        sqlAdapter.Fill(dtData)
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch Ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try
        Return dtData

    End Function

    ''' <summary>
    ''' Combines the parameter filter with caller sort text. ORDER BY is appended after the optional
    ''' WHERE, the order T-SQL requires.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtShippingService

        Dim dtData As clsDtShippingService
        Try

            ' Filled by the same loop as the unsorted parameter version, with the same @ check and
            ' the same equality form.
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "" & _
             "SELECT " & _
             "[ID], " & _
             "[CarrierID], " & _
             "[Name], " & _
             "[ChargeByWeight], " & _
             "[Interpolate], " & _
             "[Value1], " & _
             "[Charge1], " & _
             "[Value2], " & _
             "[Charge2], " & _
             "[Value3], " & _
             "[Charge3], " & _
             "[Value4], " & _
             "[Charge4], " & _
             "[Value5], " & _
             "[Charge5], " & _
             "[Value6], " & _
             "[Charge6], " & _
             "[Value7], " & _
             "[Charge7], " & _
             "[Value8], " & _
             "[Charge8], " & _
             "[Value9], " & _
             "[Charge9], " & _
             "[Value10], " & _
             "[Charge10], " & _
             "[Value11], " & _
             "[Charge11], " & _
             "[Value12], " & _
             "[Charge12], " & _
             "[Value13], " & _
             "[Charge13], " & _
             "[Value14], " & _
             "[Charge14], " & _
             "[Value15], " & _
             "[Charge15], " & _
             "[LastUpdated], " & _
             "[DBTimeStamp], " & _
             "[HQID], " & _
             "[Code] " & _
             "FROM [ShippingService]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The column name and the placeholder come from the same ParameterName, so a
                ' condition can only refer to a parameter that AddRange attaches below.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSql += " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' Appended in every case, so strOrderBy is needed even with no parameters. For
            ' example, "[Name]" with @CarrierID = 3 gives "... WHERE [CarrierID] = @CarrierID
            ' ORDER BY [Name]".
            strSql += " ORDER BY " & strOrderBy

            Using sqlConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlClient.SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' Parameters are attached after the text is complete; only their values travel
                    ' separately from the SQL.
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        dtData = New clsDtShippingService
                        sqlAdapter.Fill(dtData)
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch Ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try
        Return dtData

    End Function

    '-----------------------------------------------------------
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtShippingService

        ' Works like GetDataTable with parameters, but a parameter whose Value is a String is
        ' compared with LIKE. The caller puts any wildcards in the value itself, since none are
        ' added here.
        Dim dtData As clsDtShippingService
        Try

            ' Collects mixed LIKE and equality conditions, still joined with AND.
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "" & _
             "SELECT " & _
             "[ID], " & _
             "[CarrierID], " & _
             "[Name], " & _
             "[ChargeByWeight], " & _
             "[Interpolate], " & _
             "[Value1], " & _
             "[Charge1], " & _
             "[Value2], " & _
             "[Charge2], " & _
             "[Value3], " & _
             "[Charge3], " & _
             "[Value4], " & _
             "[Charge4], " & _
             "[Value5], " & _
             "[Charge5], " & _
             "[Value6], " & _
             "[Charge6], " & _
             "[Value7], " & _
             "[Charge7], " & _
             "[Value8], " & _
             "[Charge8], " & _
             "[Value9], " & _
             "[Charge9], " & _
             "[Value10], " & _
             "[Charge10], " & _
             "[Value11], " & _
             "[Charge11], " & _
             "[Value12], " & _
             "[Charge12], " & _
             "[Value13], " & _
             "[Charge13], " & _
             "[Value14], " & _
             "[Charge14], " & _
             "[Value15], " & _
             "[Charge15], " & _
             "[LastUpdated], " & _
             "[DBTimeStamp], " & _
             "[HQID], " & _
             "[Code] " & _
             "FROM [ShippingService]"

            ' The @ rule is the same as in the equality-only methods: a bad name aborts the call
            ' before the query runs.
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The choice depends on the run-time type of Value. @Name = "Gr%" gives [Name]
                ' LIKE @Name and matches names starting with Gr, while @CarrierID = 3 gives
                ' [CarrierID] = @CarrierID. A string with no wildcard still goes through LIKE,
                ' where _ and [ in it act as pattern characters.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                ' Without parameters the query has no WHERE clause and returns all rows.
                strSql += " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using sqlConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlClient.SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' String values are sent as parameters and their wildcards are read by LIKE on
                    ' the server, not interpreted in this code.
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        dtData = New clsDtShippingService
                        sqlAdapter.Fill(dtData)
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch Ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try
        Return dtData

    End Function

    ''' <summary>
    ''' Sorted form of GetDataTableLike: the same LIKE-or-equals conditions, followed by ORDER BY
    ''' with strOrderBy exactly as given.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtShippingService

        Dim dtData As clsDtShippingService
        Try

            Dim lstWhere As New List(Of String)
            Dim strSql As String = "" & _
             "SELECT " & _
             "[ID], " & _
             "[CarrierID], " & _
             "[Name], " & _
             "[ChargeByWeight], " & _
             "[Interpolate], " & _
             "[Value1], " & _
             "[Charge1], " & _
             "[Value2], " & _
             "[Charge2], " & _
             "[Value3], " & _
             "[Charge3], " & _
             "[Value4], " & _
             "[Charge4], " & _
             "[Value5], " & _
             "[Charge5], " & _
             "[Value6], " & _
             "[Charge6], " & _
             "[Value7], " & _
             "[Charge7], " & _
             "[Value8], " & _
             "[Charge8], " & _
             "[Value9], " & _
             "[Charge9], " & _
             "[Value10], " & _
             "[Charge10], " & _
             "[Value11], " & _
             "[Charge11], " & _
             "[Value12], " & _
             "[Charge12], " & _
             "[Value13], " & _
             "[Charge13], " & _
             "[Value14], " & _
             "[Charge14], " & _
             "[Value15], " & _
             "[Charge15], " & _
             "[LastUpdated], " & _
             "[DBTimeStamp], " & _
             "[HQID], " & _
             "[Code] " & _
             "FROM [ShippingService]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Same type test as GetDataTableLike, so a String value holding digits still uses
                ' LIKE while an Integer value uses =.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSql += " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' Comes after the WHERE clause built above. An empty strOrderBy produces a bare ORDER
            ' BY and fails on the server.
            strSql += " ORDER BY " & strOrderBy

            Using sqlConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlClient.SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' The parameters carry the pattern strings. The SQL text holds only their
                    ' placeholders and the sort text.
                    sqlCommand.Parameters.AddRange(aspParams)
                    Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        dtData = New clsDtShippingService
                        sqlAdapter.Fill(dtData)
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch Ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try
        Return dtData

    End Function

    '-----------------------------------------------------------
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtShippingService

        ' Same ID lookup as GetDataRow, but the result stays a table: a missing ID gives zero rows
        ' instead of Nothing, and the caller owns the table.
        Dim dtData As clsDtShippingService
        Try

            ' Identical text to GetDataRow's query, so both lookups see the same columns.
            Const strSql As String = "" & _
             "SELECT " & _
             "[ID], " & _
             "[CarrierID], " & _
             "[Name], " & _
             "[ChargeByWeight], " & _
             "[Interpolate], " & _
             "[Value1], " & _
             "[Charge1], " & _
             "[Value2], " & _
             "[Charge2], " & _
             "[Value3], " & _
             "[Charge3], " & _
             "[Value4], " & _
             "[Charge4], " & _
             "[Value5], " & _
             "[Charge5], " & _
             "[Value6], " & _
             "[Charge6], " & _
             "[Value7], " & _
             "[Charge7], " & _
             "[Value8], " & _
             "[Charge8], " & _
             "[Value9], " & _
             "[Charge9], " & _
             "[Value10], " & _
             "[Charge10], " & _
             "[Value11], " & _
             "[Charge11], " & _
             "[Value12], " & _
             "[Charge12], " & _
             "[Value13], " & _
             "[Charge13], " & _
             "[Value14], " & _
             "[Charge14], " & _
             "[Value15], " & _
             "[Charge15], " & _
             "[LastUpdated], " & _
             "[DBTimeStamp], " & _
             "[HQID], " & _
             "[Code] " & _
             "FROM [ShippingService] " & _
             "WHERE [ID] = @ID"

            Using sqlConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlClient.SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' @ID is bound the same way as in GetDataRow, from the Integer argument.
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        dtData = New clsDtShippingService
                        sqlAdapter.Fill(dtData)
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch Ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try
        Return dtData

    End Function

    ''' <summary>
    ''' ID lookup with caller sort text. With a single [ID] filter, the ORDER BY only affects order
    ''' if several rows share that ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtShippingService

        Dim dtData As clsDtShippingService
        Try

            ' Only strOrderBy is concatenated into the text; the ID still goes through the @ID
            ' parameter added below.
            Dim strSql As String = "" & _
             "SELECT " & _
             "[ID], " & _
             "[CarrierID], " & _
             "[Name], " & _
             "[ChargeByWeight], " & _
             "[Interpolate], " & _
             "[Value1], " & _
             "[Charge1], " & _
             "[Value2], " & _
             "[Charge2], " & _
             "[Value3], " & _
             "[Charge3], " & _
             "[Value4], " & _
             "[Charge4], " & _
             "[Value5], " & _
             "[Charge5], " & _
             "[Value6], " & _
             "[Charge6], " & _
             "[Value7], " & _
             "[Charge7], " & _
             "[Value8], " & _
             "[Charge8], " & _
             "[Value9], " & _
             "[Charge9], " & _
             "[Value10], " & _
             "[Charge10], " & _
             "[Value11], " & _
             "[Charge11], " & _
             "[Value12], " & _
             "[Charge12], " & _
             "[Value13], " & _
             "[Charge13], " & _
             "[Value14], " & _
             "[Charge14], " & _
             "[Value15], " & _
             "[Charge15], " & _
             "[LastUpdated], " & _
             "[DBTimeStamp], " & _
             "[HQID], " & _
             "[Code] " & _
             "FROM [ShippingService] " & _
             "WHERE [ID] = @ID " & _
             "ORDER BY " & strOrderBy

            Using sqlConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlClient.SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    ' The parameter name must match the @ID placeholder in the text or the server
                    ' reports an undeclared variable.
                    sqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        dtData = New clsDtShippingService
                        sqlAdapter.Fill(dtData)
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch Ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try
        Return dtData

    End Function

    ''' <summary>
    ''' Fills a new clsDsShippingService with all rows, for callers that need the data set container
    ''' rather than a standalone table.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsShippingService

        ' Assigned only inside Try; on failure the method exits through the exception instead of
        ' returning.
        Dim dsData As clsDsShippingService
        Try

            Const strSql As String = "" & _
             "SELECT " & _
             "[ID], " & _
             "[CarrierID], " & _
             "[Name], " & _
             "[ChargeByWeight], " & _
             "[Interpolate], " & _
             "[Value1], " & _
             "[Charge1], " & _
             "[Value2], " & _
             "[Charge2], " & _
             "[Value3], " & _
             "[Charge3], " & _
             "[Value4], " & _
             "[Charge4], " & _
             "[Value5], " & _
             "[Charge5], " & _
             "[Value6], " & _
             "[Charge6], " & _
             "[Value7], " & _
             "[Charge7], " & _
             "[Value8], " & _
             "[Charge8], " & _
             "[Value9], " & _
             "[Charge9], " & _
             "[Value10], " & _
             "[Charge10], " & _
             "[Value11], " & _
             "[Charge11], " & _
             "[Value12], " & _
             "[Charge12], " & _
             "[Value13], " & _
             "[Charge13], " & _
             "[Value14], " & _
             "[Charge14], " & _
             "[Value15], " & _
             "[Charge15], " & _
             "[LastUpdated], " & _
             "[DBTimeStamp], " & _
             "[HQID], " & _
             "[Code] " & _
             "FROM [ShippingService]"

            Using sqlConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlClient.SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        dsData = New clsDsShippingService
                        ' The second argument names the source table. A new adapter has no table
                        ' mappings, so rows go into the data set's table named ShippingService,
                        ' which the adapter creates if the data set has no table by that name.
                        sqlAdapter.Fill(dsData, "ShippingService")
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch Ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Uses the GetDataSet name in its message, and the original exception stays in
            ' InnerException.
            Throw New ApplicationException("clsDbShippingService.GetDataSet: Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try
        Return dsData

    End Function

    ''' <summary>
    ''' Data set form of GetDataTableSort: all rows, ordered by the raw strOrderBy text.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsShippingService

        Dim dsData As clsDsShippingService
        Try

            ' Built at run time because of strOrderBy, which must be valid sort text. There is no
            ' WHERE clause, so every row is returned.
            Dim strSql As String = "" & _
             "SELECT " & _
             "[ID], " & _
             "[CarrierID], " & _
             "[Name], " & _
             "[ChargeByWeight], " & _
             "[Interpolate], " & _
             "[Value1], " & _
             "[Charge1], " & _
             "[Value2], " & _
             "[Charge2], " & _
             "[Value3], " & _
             "[Charge3], " & _
             "[Value4], " & _
             "[Charge4], " & _
             "[Value5], " & _
             "[Charge5], " & _
             "[Value6], " & _
             "[Charge6], " & _
             "[Value7], " & _
             "[Charge7], " & _
             "[Value8], " & _
             "[Charge8], " & _
             "[Value9], " & _
             "[Charge9], " & _
             "[Value10], " & _
             "[Charge10], " & _
             "[Value11], " & _
             "[Charge11], " & _
             "[Value12], " & _
             "[Charge12], " & _
             "[Value13], " & _
             "[Charge13], " & _
             "[Value14], " & _
             "[Charge14], " & _
             "[Value15], " & _
             "[Charge15], " & _
             "[LastUpdated], " & _
             "[DBTimeStamp], " & _
             "[HQID], " & _
             "[Code] " & _
             "FROM [ShippingService] " & _
             "ORDER BY " & strOrderBy

            Using sqlConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConnection.Open()
                Using sqlCommand As New SqlClient.SqlCommand(strSql, sqlConnection)
                    sqlCommand.CommandTimeout = 15
                    Using sqlAdapter As New SqlClient.SqlDataAdapter(sqlCommand)
                        dsData = New clsDsShippingService
                        ' Targets the same ShippingService table name as GetDataSet, so both
                        ' methods produce data sets of the same shape.
                        sqlAdapter.Fill(dsData, "ShippingService")
                    End Using
                End Using
                sqlConnection.Close()
            End Using

        Catch Ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataSet: Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try
        ' The returned data set is not disposed here; the caller owns it.
        Return dsData

    End Function


#End Region

End Class
