' Reads rows of the RR_AppKey table through SqlClient, either as a single typed row (the
' GetDataRow methods) or as a whole typed table (the GetDataTable methods). Each query method
' builds one SELECT of the same ten columns. It may add a WHERE clause, made from caller-supplied
' SqlParameters or from an ID, and an ORDER BY that CheckOrderBy validates first. Every query
' method opens its own connection from Settings.RmsConnectionString, fills a clsDtRR_AppKey
' through an SqlDataAdapter and disposes everything before returning, so calls share no connection
' state. Failures other than thread aborts reach the caller as ApplicationException, with the
' original exception kept as InnerException.
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbRR_AppKey
    ''' <summary>
    ''' Retrieve a record from table "RR_AppKey"
    ''' </summary>
    ''' <param name="aspParams">Parameters to be used in WHERE clause. All parameters are auto-generated.</param>
    ''' <returns>clsDrRR_AppKey object containing the data</returns>
    ''' <remarks>Using All Parameters equals AND in WHERE clause</remarks>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDbRR_AppKey.clsDrRR_AppKey
        ' Stays Nothing unless at least one row comes back, so Nothing is the not-found result;
        ' the error path throws instead of returning.
        Dim objData As clsDbRR_AppKey.clsDrRR_AppKey = Nothing
        Try
            Dim arlConditions As New List(Of String)

            Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"

            ' Each parameter name doubles as the column name: "@Code" yields "[Code] = @Code".
            ' With no parameters the loop adds nothing and the query covers the whole table.
            For Each param As SqlParameter In aspParams
                ' The leading '@' is required because the same name serves both as the SQL
                ' placeholder and, with '@' trimmed, as the bracketed column name.
                If Not param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                ' Trim removes '@' from both ends of the name; the parameter value never enters
                ' the SQL text, only its placeholder does.
                arlConditions.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
            Next
            ' WHERE is added only when at least one condition exists, so an empty parameter list
            ' still gives a complete unfiltered SELECT.
            If arlConditions.Count > 0 Then
                ' Conditions are ANDed: parameters @Code and @Version produce " WHERE [Code] =
                ' @Code AND [Version] = @Version".
                sql &= " WHERE " & Join(arlConditions.ToArray, " AND ")
            End If

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sql, cn)
                    ' The timeout is in seconds; a query that runs longer raises an SqlException,
                    ' which the catch below wraps.
                    cmd.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are attached to this command, so their
                    ' names must match the placeholders built above exactly.
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        Using dt As New clsDtRR_AppKey
                            da.Fill(dt)
                            ' Only the first filled row is returned. With no ORDER BY, the server
                            ' decides which row comes first when several match. The cast requires
                            ' clsDtRR_AppKey to produce clsDrRR_AppKey rows.
                            If dt.Rows.Count > 0 Then objData = CType(dt.Rows(0), clsDbRR_AppKey.clsDrRR_AppKey)
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            ' A thread abort is rethrown as is rather than wrapped, so callers still see its own
            ' type.
            Throw
        Catch ex As Exception
            ' Any other failure, including the missing-'@' check above, is wrapped with the method
            ' name and the original message, and the original is kept as InnerException.
            Throw New ApplicationException("clsDbRR_AppKey.GetDataRow: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
        End Try
        Return objData
    End Function
    ''' <summary>
    ''' Retrieve a record from table "RR_AppKey"
    ''' </summary>
    ''' <param name="aspParams">Parameters to be used in WHERE clause. All parameters are auto-generated.</param>
    ''' <returns>clsDrRR_AppKey object containing the data</returns>
    ''' <remarks>LIKE condition used for string fields as follows: "[fieldname]" LIKE "@parametervalue"</remarks>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDbRR_AppKey.clsDrRR_AppKey
        ' Same not-found convention as GetDataRow: Nothing when no row matches.
        Dim objData As clsDbRR_AppKey.clsDrRR_AppKey = Nothing
        Try
            Dim arlConditions As New List(Of String)

            Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"

            For Each param As SqlParameter In aspParams
                If Not param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                ' String values are compared with LIKE, so the caller supplies any wildcards in
                ' the value. @Name = "Key%" matches names starting with Key, while "Key" without
                ' wildcards behaves much like equality.
                If TypeOf param.Value Is String Then
                    arlConditions.Add("[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
                Else
                    ' Values that are not strings, such as an Integer or a Date, use plain
                    ' equality.
                    arlConditions.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
                End If
            Next
            If arlConditions.Count > 0 Then
                sql &= " WHERE " & Join(arlConditions.ToArray, " AND ")
            End If

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sql, cn)
                    cmd.CommandTimeout = 15
                    ' The same parameter objects whose names were turned into conditions above now
                    ' supply the values.
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        Using dt As New clsDtRR_AppKey
                            da.Fill(dt)
                            ' Only the first match is returned; wildcards can match several rows,
                            ' and without ORDER BY the server picks which one is first.
                            If dt.Rows.Count > 0 Then objData = CType(dt.Rows(0), clsDbRR_AppKey.clsDrRR_AppKey)
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppKey.GetDataRow: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
        End Try
        Return objData
    End Function

    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDbRR_AppKey.clsDrRR_AppKey
        Dim objData As clsDbRR_AppKey.clsDrRR_AppKey = Nothing
        Try
            Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey] WHERE [ID] = @ID"

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sql, cn)
                    cmd.CommandTimeout = 15
                    ' AddWithValue infers the SQL parameter type from the Integer argument.
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        Using dt As New clsDtRR_AppKey
                            da.Fill(dt)
                            ' The same first-row and cast rules as the parameter-based GetDataRow
                            ' apply here.
                            If dt.Rows.Count > 0 Then objData = CType(dt.Rows(0), clsDbRR_AppKey.clsDrRR_AppKey)
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppKey.GetDataRow: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
        End Try
        Return objData
    End Function

    ''' <summary>
    ''' Retrieve all records from table "RR_AppKey"
    ''' </summary>
    ''' <returns>clsDtRR_AppKey object containing the data</returns>
    Friend Shared Function GetDataTable() As clsDbRR_AppKey.clsDtRR_AppKey
        ' The table is created inside the Using before Fill, so a successful call returns a table,
        ' possibly empty, never Nothing.
        Dim dt As clsDbRR_AppKey.clsDtRR_AppKey = Nothing
        Try
            ' No WHERE and no ORDER BY: every row comes back in whatever order the server
            ' produces.
            Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sql, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtRR_AppKey
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
        End Try
        Return dt
    End Function
    ''' <summary>
    ''' Retrieve all records from table "RR_AppKey"
    ''' </summary>
    ''' <param name="strOrderBy">Name of the fields to order by</param>
    ''' <returns>clsDtRR_AppKey object containing the data</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDbRR_AppKey.clsDtRR_AppKey
        Dim dt As clsDbRR_AppKey.clsDtRR_AppKey = Nothing
        Try
            ' The ORDER BY text is concatenated into the SQL, so it passes through CheckOrderBy
            ' first, which throws on anything other than column names with an optional ASC or
            ' DESC.
            Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey] ORDER BY " & CheckOrderBy(strOrderBy)

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sql, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtRR_AppKey
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
        End Try
        Return dt
    End Function


    ''' <summary>
    ''' Retrieve all records from table "RR_AppKey"
    ''' </summary>
    ''' <param name="aspParams">Parameters to be used in WHERE clause. All parameters are auto-generated.</param>
    ''' <returns>clsDtRR_AppKey object containing the data</returns>
    ''' <remarks>Using All Parameters equals AND in WHERE clause</remarks>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDbRR_AppKey.clsDtRR_AppKey
        ' Unlike GetDataRow with the same parameters, this keeps every matching row instead of
        ' only the first.
        Dim dt As clsDbRR_AppKey.clsDtRR_AppKey = Nothing
        Try
            Dim arlConditions As New List(Of String)

            Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"

            For Each param As SqlParameter In aspParams
                If Not param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                ' Column names come from the parameter names, exactly as in GetDataRow.
                arlConditions.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
            Next
            If arlConditions.Count > 0 Then
                ' An empty parameter list leaves no WHERE, making this call equivalent to
                ' GetDataTable().
                sql &= " WHERE " & Join(arlConditions.ToArray, " AND ")
            End If

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        ' A new table is created for each call, so the returned table holds only
                        ' this query's rows.
                        dt = New clsDtRR_AppKey
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
        End Try
        Return dt
    End Function
    ''' <summary>
    ''' Retrieve all records from table "RR_AppKey"
    ''' </summary>
    ''' <param name="strOrderBy">Name of the fields to order by</param>
    ''' <param name="aspParams">Parameters to be used in WHERE clause. All parameters are auto-generated.</param>
    ''' <returns>clsDtRR_AppKey object containing the data</returns>
    ''' <remarks>Using All Parameters equals AND in WHERE clause</remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDbRR_AppKey.clsDtRR_AppKey
        Dim dt As clsDbRR_AppKey.clsDtRR_AppKey = Nothing
        Try
            Dim arlConditions As New List(Of String)

            Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"

            For Each param As SqlParameter In aspParams
                If Not param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                ' Filtering is equality only here; GetDataTableLikeSort is the variant that uses
                ' LIKE for strings.
                arlConditions.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
            Next
            If arlConditions.Count > 0 Then
                sql &= " WHERE " & Join(arlConditions.ToArray, " AND ")
            End If
            ' ORDER BY is appended after the WHERE clause, as SQL syntax requires, so these two
            ' steps must stay in this order.
            sql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sql, cn)
                    cmd.CommandTimeout = 15
                    ' Parameters are attached after the SQL text is complete; only their names
                    ' were used in the text.
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtRR_AppKey
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Retrieve all records from table "RR_AppKey"
    ''' </summary>
    ''' <param name="aspParams">Parameters to be used in WHERE clause. All parameters are auto-generated.</param>
    ''' <returns>clsDtRR_AppKey object containing the data</returns>
    ''' <remarks>LIKE condition used for string fields as follows: "[fieldname]" LIKE "@parametervalue"</remarks>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDbRR_AppKey.clsDtRR_AppKey
        Dim dt As clsDbRR_AppKey.clsDtRR_AppKey = Nothing
        Try
            Dim arlConditions As New List(Of String)

            Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"

            For Each param As SqlParameter In aspParams
                If Not param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                ' String parameters become LIKE conditions and all others equality, combined with
                ' AND. For example, @Name = "A%" with @Version = 3 keeps rows whose Name starts
                ' with A and whose Version is 3.
                If TypeOf param.Value Is String Then
                    arlConditions.Add("[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
                Else
                    arlConditions.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
                End If
            Next
            If arlConditions.Count > 0 Then
                sql &= " WHERE " & Join(arlConditions.ToArray, " AND ")
            End If

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sql, cn)
                    cmd.CommandTimeout = 15
                    ' The values, wildcards included, travel as parameters and are never spliced
                    ' into the SQL text.
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        ' A fresh table is returned even when nothing matches, so callers check
                        ' Rows.Count rather than Nothing.
                        dt = New clsDtRR_AppKey
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
        End Try
        Return dt
    End Function
    ''' <summary>
    ''' Retrieve all records from table "RR_AppKey"
    ''' </summary>
    ''' <param name="strOrderBy">Name of the fields to order by</param>
    ''' <param name="aspParams">Parameters to be used in WHERE clause. All parameters are auto-generated.</param>
    ''' <returns>clsDtRR_AppKey object containing the data</returns>
    ''' <remarks>LIKE condition used for string fields as follows: "[fieldname]" LIKE "@parametervalue"</remarks>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDbRR_AppKey.clsDtRR_AppKey
        Dim dt As clsDbRR_AppKey.clsDtRR_AppKey = Nothing
        Try
            Dim arlConditions As New List(Of String)

            Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey]"

            For Each param As SqlParameter In aspParams
                If Not param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                ' Same LIKE-or-equality choice as GetDataTableLike, decided by each parameter's
                ' runtime value type.
                If TypeOf param.Value Is String Then
                    arlConditions.Add("[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
                Else
                    arlConditions.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
                End If
            Next
            If arlConditions.Count > 0 Then
                sql &= " WHERE " & Join(arlConditions.ToArray, " AND ")
            End If
            ' The validated sort text goes last, after the optional WHERE clause.
            sql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtRR_AppKey
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
        End Try
        Return dt
    End Function


    ''' <summary>
    ''' Returns a table rather than a single row, holding every row whose [ID] equals intID, so a
    ''' missing ID gives an empty table instead of Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDbRR_AppKey.clsDtRR_AppKey
        Dim dt As clsDbRR_AppKey.clsDtRR_AppKey = Nothing
        Try
            Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey] WHERE [ID] = @ID"

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sql, cn)
                    cmd.CommandTimeout = 15
                    ' Only the Integer argument reaches the database, as the @ID parameter value.
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtRR_AppKey
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
        End Try
        Return dt
    End Function

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDbRR_AppKey.clsDtRR_AppKey
        Dim dt As clsDbRR_AppKey.clsDtRR_AppKey = Nothing
        Try
            ' The fixed ID condition precedes the checked ORDER BY text; strOrderBy is validated
            ' before any connection is opened.
            Dim sql As String = "SELECT [ID], [Code], [Name], [Version], [Data1], [Data2], [Data3], [KeyDate], [ExpDate], [ExtData] FROM [RR_AppKey] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(sql, cn)
                    cmd.CommandTimeout = 15
                    ' Same @ID binding as GetDataTable(intID); only the row order differs.
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtRR_AppKey
                        da.Fill(dt)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_AppKey.GetDataTable: Error retrieving data from table ""RR_AppKey"": " & ex.Message, ex)
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Accepts only a list of the table's columns, each optionally followed by ASC or DESC
    ''' </summary>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' Nothing or an empty string is passed back unchanged, without any check.
        If String.IsNullOrEmpty(strOrderBy) Then Return strOrderBy
        ' Each comma-separated item is checked on its own: "Name DESC, [ID]" splits into "Name
        ' DESC" and " [ID]", and both match. A trailing comma leaves an empty item, which fails.
        For Each strItem As String In strOrderBy.Split(","c)
            ' The pattern allows surrounding whitespace, an optional bracket on either side of one
            ' of the ten selected column names, and an optional ASC or DESC. IgnoreCase also lets
            ' "name desc" pass. Any other item, such as an expression, a function call or a second
            ' keyword, fails.
            If Not Regex.IsMatch(strItem, "^\s*\[?(ID|Code|Name|Version|Data1|Data2|Data3|KeyDate|ExpDate|ExtData)\]?(\s+(ASC|DESC))?\s*$", RegexOptions.IgnoreCase) Then
                ' A single failing item rejects the whole clause, and the exception reports the
                ' full original text.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If
        Next
        ' The validated string is returned exactly as given, spacing and case included, to be
        ' appended to the SQL.
        Return strOrderBy
    End Function

End Class
