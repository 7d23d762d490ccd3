Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDailySales

    '''<summary>Checks that a sort clause holds no statement separators, quotes or comments.</summary>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String

        ' The sort clause is pasted into the SQL text rather than sent as a parameter. Only these
        ' four tokens are refused, and anything else goes through as written, for example "[Date]
        ' DESC, [StoreID]". Nothing passes the check and is returned unchanged.
        If strOrderBy IsNot Nothing AndAlso (strOrderBy.Contains(";") OrElse strOrderBy.Contains("'") OrElse strOrderBy.Contains("--") OrElse strOrderBy.Contains("/*")) Then
            ' Callers build their SQL inside their Try block. This exception therefore reaches
            ' them wrapped in a second ApplicationException with the "Error retrieving data"
            ' prefix.
            Throw New ApplicationException("Invalid sort clause: " & strOrderBy)
        End If
        Return strOrderBy

    End Function 'CheckOrderBy

    '''<summary>Gets a filled Data Row object from the database table.</summary>
    '''<param name="aspParams">Search criteria.</param>
    '''<remarks>Uses LIKE for string values.</remarks>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrDailySales

        'Initialise the default return value.
        GetDataRowLike = Nothing

        Try

            'Build the select SQL.
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"
            ' Each parameter name is both the column name and the placeholder. For example,
            ' "@StoreID" with value 5 becomes "[StoreID] = @StoreID". With no parameters there is
            ' no WHERE clause, so every row is read.
            For Each Param As SqlParameter In aspParams
                'Check for the leading @ in the parameter name.
                If Not Param.ParameterName.StartsWith("@") Then
                    ' Without the leading @ the placeholder would read as a column name, as in
                    ' "[StoreID] = StoreID", which matches every non-null row. Trim only strips @
                    ' to form the column name.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                End If
                'If this is a string parameter, then concatenate it using LIKE.
                If TypeOf Param.Value Is String Then
                    ' The caller supplies any wildcards in the value. "@Type" with "Sales%" gives
                    ' "[Type] LIKE @Type" and matches values starting with "Sales". Without a
                    ' wildcard it acts as an equality test.
                    lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
                Else
                    'Non-string conditions.
                    lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
                End If
            Next
            'Append the Where clause.
            If lstWhere.Count > 0 Then
                ' Conditions are joined with AND, so a row must satisfy every parameter.
                strSql &= " WHERE " & String.Join(" AND ", lstWhere.ToArray)
            End If

            'Get the Data Row.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    ' Fifteen seconds, half the ADO.NET default of 30. A timeout surfaces as a
                    ' SqlException and is wrapped by the catch below.
                    cmd.CommandTimeout = 15
                    ' A SqlParameter can belong to only one parameter collection at a time.
                    ' Passing the same parameter objects to a second call can raise an
                    ' ArgumentException.
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        Using dt As New clsDtDailySales()
                            da.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                ' Only the first row is returned, and no ORDER BY is sent, so with
                                ' several matches the server decides which row comes first. No
                                ' match leaves the result as Nothing. The cast relies on
                                ' clsDtDailySales creating clsDrDailySales rows.
                                GetDataRowLike = DirectCast(dt.Rows(0), clsDrDailySales)
                            End If
                        End Using 'dt
                    End Using 'da
                End Using 'cmd
                cn.Close()
            End Using 'cn

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Rethrown unchanged, ahead of the general handler, so a thread abort keeps its type
            ' instead of being reported as a data error.
            Throw
        Catch ex As Exception
            ' The original message is appended and the exception is kept as InnerException, so the
            ' server's error detail is not lost.
            Throw New ApplicationException("clsDbDailySales.GetDataRow: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

    End Function 'GetDataRowLike

    '''<summary>Gets the Data Row with the specified ID.</summary>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrDailySales

        'Initialise the default return value.
        GetDataRow = Nothing

        Try

            'Build the select SQL.
            Dim strSql As String = _
                "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales] WHERE [ID] = @ID"

            'Get the Data Row.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    ' AddWithValue infers an int parameter from the Integer argument.
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        Using dt As New clsDtDailySales()
                            da.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                ' Returns Nothing when no row has this ID. If more than one row
                                ' has it, only the first is kept.
                                GetDataRow = DirectCast(dt.Rows(0), clsDrDailySales)
                            End If
                        End Using 'dt
                    End Using 'da
                End Using 'cmd
                cn.Close()
            End Using 'cn

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataRow: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

    End Function 'GetDataRow

    '''<summary>Gets a filled Data Table object from the database.</summary>
    Friend Shared Function GetDataTable() As clsDtDailySales

        Try

            'Build the select SQL.
            Dim strSql As String = _
                "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            'Fill the Data Table object.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        GetDataTable = New clsDtDailySales()
                        ' An empty table, not Nothing, is returned when there are no rows, unlike
                        ' the GetDataRow functions.
                        da.Fill(GetDataTable)
                    End Using 'da
                End Using 'cmd
                cn.Close()
            End Using 'cn

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataTable: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

    End Function 'GetDataTable

    '''<summary>Gets a filled Data Table object from the database, sorted as specified.</summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtDailySales

        Try

            'Build the select SQL.
            Dim strSql As String = _
                "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales] ORDER BY " & CheckOrderBy(strOrderBy)

            'Fill the Data Table object.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        GetDataTableSort = New clsDtDailySales()
                        da.Fill(GetDataTableSort)
                    End Using 'da
                End Using 'cmd
                cn.Close()
            End Using 'cn

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataTable: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

    End Function 'GetDataTableSort

    '''<summary>Gets a filled Data Table object from the database table.</summary>
    '''<param name="aspParams">Search criteria.</param>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtDailySales

        Try

            'Build the select SQL.
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"
            For Each Param As SqlParameter In aspParams
                'Check for the leading @ in the parameter name.
                If Not Param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                End If
                ' Unlike the Like variants, string values are compared with = here as well, so
                ' "Sales%" only matches that literal text.
                lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & String.Join(" AND ", lstWhere.ToArray)
            End If

            'Fill the Data.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        GetDataTable = New clsDtDailySales()
                        da.Fill(GetDataTable)
                    End Using 'da
                End Using 'cmd
                cn.Close()
            End Using 'cn

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataTable: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

    End Function 'GetDataTable

    '''<summary>Gets a filled Data Table object from the database table and sorts it.</summary>
    '''<param name="strOrderBy">The field(s) to sort by.</param>
    '''<param name="aspParams">Search criteria.</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtDailySales

        Try

            'Build the select SQL.
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"
            For Each Param As SqlParameter In aspParams
                'Check for the leading @ in the parameter name.
                If Not Param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                End If
                lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & String.Join(" AND ", lstWhere.ToArray)
            End If
            ' ORDER BY must follow the WHERE clause, so this append stays after the filter is
            ' built.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            'Fill the Data.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        GetDataTableSort = New clsDtDailySales()
                        da.Fill(GetDataTableSort)
                    End Using 'da
                End Using 'cmd
                cn.Close()
            End Using 'cn

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataTable: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

    End Function 'GetDataTableSort

    '''<summary>Gets a filled Data Table object from the database table.</summary>
    '''<param name="aspParams">Search criteria.</param>
    '''<remarks>Uses LIKE for string values.</remarks>
    Friend Overloads Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtDailySales

        Try

            'Build the select SQL.
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"
            For Each Param As SqlParameter In aspParams
                'Check for the leading @ in the parameter name.
                If Not Param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                End If
                'If this is a string parameter, then concatenate it using LIKE.
                If TypeOf Param.Value Is String Then
                    ' Same rule as GetDataRowLike, but every matching row is returned rather than
                    ' the first.
                    lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
                Else
                    'Non-string conditions.
                    lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & String.Join(" AND ", lstWhere.ToArray)
            End If

            'Fill the Data.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        GetDataTableLike = New clsDtDailySales()
                        da.Fill(GetDataTableLike)
                    End Using 'da
                End Using 'cmd
                cn.Close()
            End Using 'cn

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataTable: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

    End Function 'GetDataTableLike

    '''<summary>Gets a filled Data Table object from the database table and sorts it.</summary>
    '''<param name="strOrderBy">The field(s) to sort by.</param>
    '''<param name="aspParams">Search criteria.</param>
    '''<remarks>Uses LIKE for string values.</remarks>
    Friend Overloads Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtDailySales

        Try

            'Build the select SQL.
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"
            For Each Param As SqlParameter In aspParams
                'Check for the leading @ in the parameter name.
                If Not Param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                End If
                'If this is a string parameter, then concatenate it using LIKE.
                If TypeOf Param.Value Is String Then
                    lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
                Else
                    'Non-string conditions.
                    lstWhere.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & String.Join(" AND ", lstWhere.ToArray)
            End If
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            'Fill the Data.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        GetDataTableLikeSort = New clsDtDailySales()
                        da.Fill(GetDataTableLikeSort)
                    End Using 'da
                End Using 'cmd
                cn.Close()
            End Using 'cn

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataTable: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

    End Function 'GetDataTableLikeSort

    '''<summary>Gets a filled Data Table object from the database table.</summary>
    '''<param name="intID">Search criteria.</param>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtDailySales

        Try

            'Build the select SQL.
            Dim strSql As String = _
                "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales] WHERE [ID] = @ID"

            'Fill the Data Table object.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        GetDataTable = New clsDtDailySales()
                        da.Fill(GetDataTable)
                    End Using 'da
                End Using 'cmd
                cn.Close()
            End Using 'cn

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataTable: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

    End Function 'GetDataTable

    '''<summary>Gets a filled Data Table object from the database table.</summary>
    '''<param name="strOrderBy">The field(s) to sort by.</param>
    '''<param name="intID">Search criteria.</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtDailySales

        Try

            'Build the select SQL.
            Dim strSql As String = _
                "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)

            'Fill the Data Table object.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        GetDataTableSort = New clsDtDailySales()
                        da.Fill(GetDataTableSort)
                    End Using 'da
                End Using 'cmd
                cn.Close()
            End Using 'cn

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataTable: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

    End Function 'GetDataTableSort

    '''<summary>Gets a filled DataSet object from the database.</summary>
    Friend Shared Function GetDataSet() As clsDsDailySales

        Try

            'Build the select SQL.
            Dim strSql As String = _
                "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            'Fill the DataSet object.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        GetDataSet = New clsDsDailySales()
                        ' Rows go into the data set table named "DailySales". If this name stops
                        ' matching the typed table, the adapter adds a separate untyped table
                        ' instead.
                        da.Fill(GetDataSet, "DailySales")
                    End Using 'da
                End Using 'cmd
                cn.Close()
            End Using 'cn

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataSet: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

    End Function 'GetDataSet

    '''<summary>Gets a filled DataSet object from the database.</summary>
    '''<param name="strOrderBy">The field(s) to sort by.</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsDailySales

        Try

            'Build the select SQL.
            Dim strSql As String = _
                "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales] ORDER BY " & CheckOrderBy(strOrderBy)

            'Fill the DataSet object.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        GetDataSetSort = New clsDsDailySales()
                        ' Same table name rule as GetDataSet. The sort order is kept in the order
                        ' rows are added to the table.
                        da.Fill(GetDataSetSort, "DailySales")
                    End Using 'da
                End Using 'cmd
                cn.Close()
            End Using 'cn

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataSet: Error retrieving data from table ""DailySales"": " & ex.Message, ex)
        End Try

    End Function 'GetDataSetSort

End Class 'clsDbDailySales
