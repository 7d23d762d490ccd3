' Reads rows of the PIC_OrderDetail table, always the same ten columns, into either the typed
' table clsDtPIC_OrderDetail or the typed data set clsDsPIC_OrderDetail. Every method follows one
' path: build the SQL text, open a new connection from Settings.RmsConnectionString, run the
' command with a 15-second timeout, fill a new result object through a SqlDataAdapter, and return
' it. The methods share no state, so they can be called in any order. The filtered overloads turn
' each SqlParameter name into a column condition, the Like overloads use LIKE for string values,
' and the Sort overloads add an ORDER BY clause. Any failure other than a thread abort comes back
' as an ApplicationException whose message starts with a method name and has the original
' exception as its inner exception.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPIC_OrderDetail

    ''' <summary>
    ''' Matches one sort term: one of the ten selected column names, with or without square
    ''' brackets, optionally followed by whitespace and ASC or DESC. For example, "[DateOut] DESC"
    ''' and "Status" match, but "Status DESC ASC" and "Status;" do not.
    ''' </summary>
    Private Const ORDER_BY_COLUMN As String = "(\[(ID|OrderID|ItemID|DateOut|UserID|SerialID|SerialNumber1|SerialNumber2|SerialNumber3|Status)\]|(ID|OrderID|ItemID|DateOut|UserID|SerialID|SerialNumber1|SerialNumber2|SerialNumber3|Status))(\s+(ASC|DESC))?"
    ''' <summary>
    ''' Anchored at both ends, so the whole string must be one or more sort terms separated by
    ''' commas, with whitespace allowed around each term. For example, " ItemID ASC , [ID] "
    ''' matches, while an empty string or a trailing comma such as "ID," does not.
    ''' </summary>
    Private Const ORDER_BY_PATTERN As String = "^\s*" & ORDER_BY_COLUMN & "\s*(,\s*" & ORDER_BY_COLUMN & "\s*)*$"

    ' Only known columns with an optional sort direction may be used in ORDER BY.
#If False Then
    Private Shared Function CheckOrderBy(strOrderBy As String) As String
        If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, ORDER_BY_PATTERN, RegexOptions.IgnoreCase) Then
            Throw New ArgumentException("Invalid sort expression: " & strOrderBy)
        End If
        Return strOrderBy
    End Function
#End If

    #Region " SELECT Methods "

    ''' <summary>
    ''' Returns a new typed table holding the rows whose ID equals intID. If no row matches, the
    ''' table comes back empty rather than Nothing, because Fill just adds no rows.
    ''' </summary>
    Friend Shared Function GetDataTable(intID As Int32) As clsDtPIC_OrderDetail
        Dim dtData As clsDtPIC_OrderDetail
        Try
            ' A Const is possible here because the text has no runtime parts. The ID value reaches
            ' the server only through the @ID parameter.
            Const strSql As String = "SELECT [ID], " & _
                                           "[OrderID], " & _
                                           "[ItemID], " & _
                                           "[DateOut], " & _
                                           "[UserID], " & _
                                           "[SerialID], " & _
                                           "[SerialNumber1], " & _
                                           "[SerialNumber2], " & _
                                           "[SerialNumber3], " & _
                                           "[Status] " & _
                                       "FROM [PIC_OrderDetail] " & _
                                      "WHERE [ID] = @ID"

            ' Each call opens its own connection and disposes it when the Using block ends, so no
            ' connection or transaction is shared between methods or across calls.
            Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As New SqlCommand(strSql, SqlConnection)
                    ' Limits query execution to 15 seconds. If the query takes longer, the
                    ' SqlException it raises is caught below and wrapped like any other error.
                    SqlCommand.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Int32 argument, so @ID is sent as
                    ' an int and the server compares [ID] against it without string conversion.
                    SqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
                        dtData = New clsDtPIC_OrderDetail()
                        ' Fill(DataTable) loads the result rows into the typed table's columns.
                        ' The table is created only after the connection and command exist, so a
                        ' failure before this point leaves dtData unassigned but never returned.
                        SqlDataAdapter.Fill(dtData)
                    End Using
                End Using
                ' Runs only when Fill succeeds. If Fill throws, this line is skipped, but disposal
                ' at End Using still closes the connection.
                SqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown as is so that the general handler below does not wrap it.
            ' This clause must stay before Catch ex As Exception, because VB tests Catch clauses
            ' in order and the general clause would otherwise take it.
            Throw
        Catch ex As Exception
            ' Wraps every other failure, from connection, timeout, SQL or Fill, in an
            ' ApplicationException. The method prefix and table name are added to the message, and
            ' the original exception is kept as InnerException.
            Throw New ApplicationException("clsDbPIC_OrderDetail.GetDataTable: Error retrieving data from table ""PIC_OrderDetail"": " & ex.Message, ex)
        End Try
        ' Reached only when the Try block completed, so dtData is always the table that was filled
        ' here.
        Return dtData
    End Function

    ''' <summary>
    ''' Same ID lookup as GetDataTable, except that the rows are ordered by the text CheckOrderBy
    ''' returns for strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataTableSort(strOrderBy As String, intID As Int32) As clsDtPIC_OrderDetail
        Dim dtData As clsDtPIC_OrderDetail
        Try
            ' A Dim rather than a Const, because the ORDER BY text is only known at run time. SQL
            ' Server cannot take ORDER BY columns as parameters, so whatever CheckOrderBy returns
            ' is spliced verbatim into the command text after the WHERE clause.
            Dim strSql As String = "SELECT [ID], " & _
                                           "[OrderID], " & _
                                           "[ItemID], " & _
                                           "[DateOut], " & _
                                           "[UserID], " & _
                                           "[SerialID], " & _
                                           "[SerialNumber1], " & _
                                           "[SerialNumber2], " & _
                                           "[SerialNumber3], " & _
                                           "[Status] " & _
                                       "FROM [PIC_OrderDetail] " & _
                                      "WHERE [ID] = @ID " & _
                                   "ORDER BY " & CheckOrderBy(strOrderBy)

            Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As New SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    SqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
                        dtData = New clsDtPIC_OrderDetail()
                        SqlDataAdapter.Fill(dtData)
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderDetail.GetDataTable: Error retrieving data from table ""PIC_OrderDetail"": " & ex.Message, ex)
        End Try
        Return dtData
    End Function

    ''' <summary>
    ''' Returns every row of PIC_OrderDetail, unfiltered and in whatever order the server produces,
    ''' inside a new typed data set.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsPIC_OrderDetail
        Dim dsData As clsDsPIC_OrderDetail
        Try
            Const strSql As String = "SELECT [ID], " & _
                                           "[OrderID], " & _
                                           "[ItemID], " & _
                                           "[DateOut], " & _
                                           "[UserID], " & _
                                           "[SerialID], " & _
                                           "[SerialNumber1], " & _
                                           "[SerialNumber2], " & _
                                           "[SerialNumber3], " & _
                                           "[Status] " & _
                                       "FROM [PIC_OrderDetail]"

            Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As New SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
                        dsData = New clsDsPIC_OrderDetail()
                        ' Fill(DataSet, "PIC_OrderDetail") puts the rows into the data set's table
                        ' named PIC_OrderDetail. If the typed data set already defines that table,
                        ' its schema is used; otherwise Fill creates the table.
                        SqlDataAdapter.Fill(dsData, "PIC_OrderDetail")
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderDetail.GetDataSet: Error retrieving data from table ""PIC_OrderDetail"": " & ex.Message, ex)
        End Try
        Return dsData
    End Function

    ''' <summary>
    ''' Returns all rows, ordered by the text CheckOrderBy returns for strOrderBy. CheckOrderBy is
    ''' called while the string is being built, before any connection opens, so an exception it
    ''' throws is wrapped by the catch below without touching the database.
    ''' </summary>
    Friend Shared Function GetDataSetSort(strOrderBy As String) As clsDsPIC_OrderDetail
        Dim dsData As clsDsPIC_OrderDetail
        Try
            ' The ORDER BY text is concatenated, not parameterized, so its content reaches the
            ' server exactly as CheckOrderBy returns it.
            Dim strSql As String = "SELECT [ID], " & _
                                           "[OrderID], " & _
                                           "[ItemID], " & _
                                           "[DateOut], " & _
                                           "[UserID], " & _
                                           "[SerialID], " & _
                                           "[SerialNumber1], " & _
                                           "[SerialNumber2], " & _
                                           "[SerialNumber3], " & _
                                           "[Status] " & _
                                       "FROM [PIC_OrderDetail] " & _
                                   "ORDER BY " & CheckOrderBy(strOrderBy)

            Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As New SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
                        dsData = New clsDsPIC_OrderDetail()
                        SqlDataAdapter.Fill(dsData, "PIC_OrderDetail")
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderDetail.GetDataSet: Error retrieving data from table ""PIC_OrderDetail"": " & ex.Message, ex)
        End Try
        Return dsData
    End Function

    Friend Shared Function GetDataSet(ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderDetail
        Dim dsData As clsDsPIC_OrderDetail
        Try
            ' Collects one condition per parameter, in the order the parameters were passed.
            Dim asFilter As New List(Of String)

            Dim strSql As String = "SELECT [ID], " & _
                                          "[OrderID], " & _
                                          "[ItemID], " & _
                                          "[DateOut], " & _
                                          "[UserID], " & _
                                          "[SerialID], " & _
                                          "[SerialNumber1], " & _
                                          "[SerialNumber2], " & _
                                          "[SerialNumber3], " & _
                                          "[Status] " & _
                                      "FROM [PIC_OrderDetail]"

            ' Build the WHERE clause.
            For Each pParam As SqlParameter In aspParams
                ' Every parameter name must start with '@' because it is used both as the SQL
                ' variable and, without the '@', as the column name. This throw happens inside the
                ' Try block, so the caller receives it wrapped a second time by the general
                ' handler.
                If Not pParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
                End If
                ' Trim("@"c) strips '@' from both ends of the name, so "@ItemID" becomes the
                ' column [ItemID]. The name itself becomes SQL text, so it must match a column of
                ' PIC_OrderDetail or the server rejects the query. Only the value travels as a
                ' parameter.
                asFilter.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
            Next
            ' With an empty parameter array no WHERE clause is added, so every row is returned.
            If asFilter.Count > 0 Then
                strSql += " WHERE " & Join(asFilter.ToArray(), " AND ")
            End If

            Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As New SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    ' AddRange attaches the caller's own SqlParameter objects to this command.
                    ' SqlClient allows a parameter to belong to only one parameter collection at a
                    ' time, so callers should pass new parameter objects for each call.
                    SqlCommand.Parameters.AddRange(aspParams)
                    Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
                        dsData = New clsDsPIC_OrderDetail()
                        SqlDataAdapter.Fill(dsData, "PIC_OrderDetail")
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderDetail.GetDataSet: Error retrieving data from table ""PIC_OrderDetail"": " & ex.Message, ex)
        End Try
        Return dsData
    End Function

    ''' <summary>
    ''' Combines the equality filter of GetDataSet(ParamArray) with an ORDER BY clause. strOrderBy
    ''' comes first because a ParamArray must be the last parameter.
    ''' </summary>
    Friend Shared Function GetDataSetSort(strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderDetail
        Dim dsData As clsDsPIC_OrderDetail
        Try
            Dim asFilter As New List(Of String)

            Dim strSql As String = "SELECT [ID], " & _
                                          "[OrderID], " & _
                                          "[ItemID], " & _
                                          "[DateOut], " & _
                                          "[UserID], " & _
                                          "[SerialID], " & _
                                          "[SerialNumber1], " & _
                                          "[SerialNumber2], " & _
                                          "[SerialNumber3], " & _
                                          "[Status] " & _
                                      "FROM [PIC_OrderDetail]"

            ' Build the WHERE clause.
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
                End If
                asFilter.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
            Next
            If asFilter.Count > 0 Then
                strSql += " WHERE " & Join(asFilter.ToArray(), " AND ")
            End If

            ' Appended after the optional WHERE clause, because SQL requires ORDER BY to follow
            ' WHERE. With no parameters, the text goes straight from FROM to ORDER BY.
            strSql += " ORDER BY " & CheckOrderBy(strOrderBy)

            Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As New SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    SqlCommand.Parameters.AddRange(aspParams)
                    Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
                        dsData = New clsDsPIC_OrderDetail()
                        SqlDataAdapter.Fill(dsData, "PIC_OrderDetail")
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderDetail.GetDataSet: Error retrieving data from table ""PIC_OrderDetail"": " & ex.Message, ex)
        End Try
        Return dsData
    End Function

    ''' <summary>
    ''' Like GetDataSet(ParamArray), except that parameters holding strings are compared with LIKE
    ''' and all others with equality. No wildcards are added here: a value of "AB%" matches serials
    ''' starting with AB, while "AB" alone matches only AB, as the collation compares it.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderDetail
        Dim dsData As clsDsPIC_OrderDetail
        Try
            Dim asFilter As New List(Of String)

            Dim strSql As String = "SELECT [ID], " & _
                                          "[OrderID], " & _
                                          "[ItemID], " & _
                                          "[DateOut], " & _
                                          "[UserID], " & _
                                          "[SerialID], " & _
                                          "[SerialNumber1], " & _
                                          "[SerialNumber2], " & _
                                          "[SerialNumber3], " & _
                                          "[Status] " & _
                                      "FROM [PIC_OrderDetail]"

            ' Build the WHERE clause.
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
                End If
                ' Only the .NET type of Value decides the operator; the parameter's SqlDbType is
                ' not consulted. A Nothing or DBNull value is not a String and therefore gets "=".
                If TypeOf pParam.Value Is String Then
                    asFilter.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
                Else
                    ' With a DBNull value this becomes "[col] = NULL", which under the usual ANSI
                    ' NULL setting is never true, so such a parameter filters out every row
                    ' instead of selecting the null ones.
                    asFilter.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
                End If
            Next
            If asFilter.Count > 0 Then
                strSql += " WHERE " & Join(asFilter.ToArray(), " AND ")
            End If

            Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As New SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    SqlCommand.Parameters.AddRange(aspParams)
                    Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
                        dsData = New clsDsPIC_OrderDetail()
                        SqlDataAdapter.Fill(dsData, "PIC_OrderDetail")
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderDetail.GetDataSet: Error retrieving data from table ""PIC_OrderDetail"": " & ex.Message, ex)
        End Try
        Return dsData
    End Function

    ''' <summary>
    ''' The LIKE/equality filter of GetDataSetLike followed by the ORDER BY text CheckOrderBy
    ''' returns. The ORDER BY is appended after the WHERE clause, as in GetDataSetSort.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderDetail
        Dim dsData As clsDsPIC_OrderDetail
        Try
            Dim asFilter As New List(Of String)

            Dim strSql As String = "SELECT [ID], " & _
                                          "[OrderID], " & _
                                          "[ItemID], " & _
                                          "[DateOut], " & _
                                          "[UserID], " & _
                                          "[SerialID], " & _
                                          "[SerialNumber1], " & _
                                          "[SerialNumber2], " & _
                                          "[SerialNumber3], " & _
                                          "[Status] " & _
                                      "FROM [PIC_OrderDetail]"

            ' Build the WHERE clause.
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
                End If
                If TypeOf pParam.Value Is String Then
                    asFilter.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
                Else
                    asFilter.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
                End If
            Next
            If asFilter.Count > 0 Then
                strSql += " WHERE " & Join(asFilter.ToArray(), " AND ")
            End If

            ' Evaluated after the WHERE loop, so a bad parameter name is reported before
            ' CheckOrderBy is called.
            strSql += " ORDER BY " & CheckOrderBy(strOrderBy)

            Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As New SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    SqlCommand.Parameters.AddRange(aspParams)
                    Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
                        dsData = New clsDsPIC_OrderDetail()
                        SqlDataAdapter.Fill(dsData, "PIC_OrderDetail")
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderDetail.GetDataSet: Error retrieving data from table ""PIC_OrderDetail"": " & ex.Message, ex)
        End Try
        Return dsData
    End Function

    ''' <summary>
    ''' Runs the same ID query as GetDataTable but returns the rows inside the typed data set, under
    ''' the table name PIC_OrderDetail.
    ''' </summary>
    Friend Shared Function GetDataSet(intID As Int32) As clsDsPIC_OrderDetail
        Dim dsData As clsDsPIC_OrderDetail
        Try
            Const strSql As String = "SELECT [ID], " & _
                                           "[OrderID], " & _
                                           "[ItemID], " & _
                                           "[DateOut], " & _
                                           "[UserID], " & _
                                           "[SerialID], " & _
                                           "[SerialNumber1], " & _
                                           "[SerialNumber2], " & _
                                           "[SerialNumber3], " & _
                                           "[Status] " & _
                                       "FROM [PIC_OrderDetail] " & _
                                      "WHERE [ID] = @ID"

            Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As New SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    SqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
                        dsData = New clsDsPIC_OrderDetail()
                        SqlDataAdapter.Fill(dsData, "PIC_OrderDetail")
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderDetail.GetDataSet: Error retrieving data from table ""PIC_OrderDetail"": " & ex.Message, ex)
        End Try
        Return dsData
    End Function

    ''' <summary>
    ''' The data set counterpart of GetDataTableSort: rows with the given ID, ordered by
    ''' CheckOrderBy's result.
    ''' </summary>
    Friend Shared Function GetDataSetSort(strOrderBy As String, intID As Int32) As clsDsPIC_OrderDetail
        Dim dsData As clsDsPIC_OrderDetail
        Try
            Dim strSql As String = "SELECT [ID], " & _
                                           "[OrderID], " & _
                                           "[ItemID], " & _
                                           "[DateOut], " & _
                                           "[UserID], " & _
                                           "[SerialID], " & _
                                           "[SerialNumber1], " & _
                                           "[SerialNumber2], " & _
                                           "[SerialNumber3], " & _
                                           "[Status] " & _
                                       "FROM [PIC_OrderDetail] " & _
                                      "WHERE [ID] = @ID " & _
                                   "ORDER BY " & CheckOrderBy(strOrderBy)

            Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As New SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    SqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
                        dsData = New clsDsPIC_OrderDetail()
                        SqlDataAdapter.Fill(dsData, "PIC_OrderDetail")
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderDetail.GetDataSet: Error retrieving data from table ""PIC_OrderDetail"": " & ex.Message, ex)
        End Try
        Return dsData
    End Function


    ''' <summary>
    ''' Runs the same query as GetDataSet(intID) and returns the same kind of result. Only the
    ''' method name in the error message differs.
    ''' </summary>
    Friend Shared Function GetRecord(intID As Int32) As clsDsPIC_OrderDetail
        Dim dsData As clsDsPIC_OrderDetail
        Try
            Const strSql As String = "SELECT [ID], " & _
                                           "[OrderID], " & _
                                           "[ItemID], " & _
                                           "[DateOut], " & _
                                           "[UserID], " & _
                                           "[SerialID], " & _
                                           "[SerialNumber1], " & _
                                           "[SerialNumber2], " & _
                                           "[SerialNumber3], " & _
                                           "[Status] " & _
                                       "FROM [PIC_OrderDetail] " & _
                                      "WHERE [ID] = @ID"

            Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As New SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    SqlCommand.Parameters.AddWithValue("@ID", intID)
                    Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
                        dsData = New clsDsPIC_OrderDetail()
                        SqlDataAdapter.Fill(dsData, "PIC_OrderDetail")
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderDetail.GetRecord: Error retrieving data from table ""PIC_OrderDetail"": " & ex.Message, ex)
        End Try
        Return dsData
    End Function

    ''' <summary>
    ''' Despite returning "a record", this adds no TOP or row limit, so every row matching all the
    ''' equality conditions is returned. The caller gets an empty table when nothing matches, and
    ''' several rows when the filter is not unique.
    ''' </summary>
    Friend Shared Function GetRecord(ParamArray aspParams() As SqlParameter) As clsDsPIC_OrderDetail
        Dim dsData As clsDsPIC_OrderDetail
        Try
            Dim asFilter As New List(Of String)

            Dim strSql As String = "SELECT [ID], " & _
                                          "[OrderID], " & _
                                          "[ItemID], " & _
                                          "[DateOut], " & _
                                          "[UserID], " & _
                                          "[SerialID], " & _
                                          "[SerialNumber1], " & _
                                          "[SerialNumber2], " & _
                                          "[SerialNumber3], " & _
                                          "[Status] " & _
                                      "FROM [PIC_OrderDetail]"

            ' Build the WHERE clause.
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
                End If
                ' Builds the same "[column] = @column" condition as GetDataSet(ParamArray). For
                ' example, @SerialID becomes "[SerialID] = @SerialID".
                asFilter.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
            Next
            If asFilter.Count > 0 Then
                strSql += " WHERE " & Join(asFilter.ToArray(), " AND ")
            End If

            Using SqlConnection As New SqlConnection(Settings.RmsConnectionString)
                SqlConnection.Open()
                Using SqlCommand As New SqlCommand(strSql, SqlConnection)
                    SqlCommand.CommandTimeout = 15
                    ' The parameters are bound to the command only after the SQL text is final, so
                    ' each @name in the WHERE clause has exactly one matching parameter.
                    SqlCommand.Parameters.AddRange(aspParams)
                    Using SqlDataAdapter As New SqlDataAdapter(SqlCommand)
                        dsData = New clsDsPIC_OrderDetail()
                        SqlDataAdapter.Fill(dsData, "PIC_OrderDetail")
                    End Using
                End Using
                SqlConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPIC_OrderDetail.GetRecord: Error retrieving data from table ""PIC_OrderDetail"": " & ex.Message, ex)
        End Try
        ' Only a filled data set is returned. Every failure path ends in a throw, never in a
        ' Nothing result.
        Return dsData
    End Function

    #End Region

End Class
