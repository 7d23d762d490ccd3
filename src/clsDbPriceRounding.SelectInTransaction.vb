' Reads rows of the PriceRounding table over a connection and transaction that the caller
' supplies, and returns one typed row, a typed table or a typed data set. Every query selects the
' same nine columns and differs only in its WHERE and ORDER BY parts: no filter, a filter on ID,
' or a filter built from SqlParameter names. In the plain variants the parameter filters use
' equality, and in the Like variants string values use LIKE; all filters are joined with AND. Sort
' variants pass the caller's ORDER BY text through CheckOrderBy before appending it. Nothing here
' opens, closes, commits or rolls back the connection or transaction, and any failure other than
' ThreadAbortException reaches the caller as an ApplicationException that wraps the original.
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPriceRounding

#Region "Declarations"
#End Region

#Region "Constructor"
#End Region

#Region "Destructor"
#End Region

#Region "Functions"

    ''' <summary>
    ''' Checks the sort text that is pasted straight into SQL, because it cannot be passed as a
    ''' parameter. Each comma-separated part must be one column name, either bare (letter or
    ''' underscore, then letters, digits, underscores) or in brackets (spaces allowed inside),
    ''' optionally followed by ASC or DESC in any case. The text is returned unchanged. For example,
    ''' "PriceFrom DESC, [Price To]" passes, but "PriceFrom;" fails and so does "PriceFrom," because
    ''' of its empty trailing part. An empty string also fails. Only the shape is checked, so a
    ''' well-formed name that is not a column passes here and fails at the server.
    ''' </summary>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        For Each strPart As String In Split(strOrderBy, ",")
            If Not Regex.IsMatch(strPart, "^\s*(\[[A-Za-z_][A-Za-z0-9_ ]*\]|[A-Za-z_][A-Za-z0-9_]*)(\s+(ASC|DESC))?\s*$", RegexOptions.IgnoreCase) Then
                ' The whole original text goes into the message, not just the failing part. Every
                ' caller invokes this check inside its Try block, so the caller receives an
                ' ApplicationException with this ArgumentException as its inner exception.
                Throw New ArgumentException("Invalid sort expression: " & strOrderBy)
            End If
        Next
        Return strOrderBy
    End Function

#End Region

#Region "Methods"
#End Region

#Region "Properties"
#End Region

#Region "Get Data"

    ''' <summary>
    ''' Returns the first row matching all the given parameters, or Nothing when no row matches.
    ''' There is no ORDER BY, so when several rows match, the server decides which one comes first.
    ''' With no parameters, no WHERE clause is added and the first row of the whole table is
    ''' returned.
    ''' </summary>
    Friend Shared Function GetDataRowLike( _
                ByVal scConnection As SqlConnection, _
                ByVal stTransaction As SqlTransaction, _
                ByVal ParamArray aspParams() As SqlParameter _
                            ) As clsDrPriceRounding

        Dim dr As clsDrPriceRounding = Nothing

        Try

            Dim lsWhereColumns AS New Generic.List(Of String)
            Dim spParam as SqlParameter

            ' Each WHERE condition below is appended to this text, so the column list here sets
            ' the shape of the rows that the typed table receives.
            Dim Sql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp]" _
                        & " FROM [PriceRounding]"

            For Each spParam in aspParams


                ' The column name is taken from the parameter name, so the name must look like
                ' "@Column". A missing "@" throws here, inside the Try, and is then wrapped again
                ' by the generic handler below.
                If not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If


                ' String values are compared with LIKE, so any % or _ in the value acts as a
                ' wildcard. For example, @HQID = "1%" becomes "[HQID] LIKE @HQID". Any other type,
                ' such as an Int32 for @ID, becomes "[ID] = @ID".
                If TypeOf spParam.Value Is String Then
                    ' Trim removes "@" from both ends, so "@PriceFrom" gives the bracketed column
                    ' [PriceFrom]. The value itself stays in the parameter and is never
                    ' concatenated into the SQL.
                    lsWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lsWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lsWhereColumns.Count > 0 Then
                ' Two parameters give, for example, " WHERE [ID] = @ID AND [HQID] = @HQID". The
                ' conditions follow the order of the parameters.
                Sql += " WHERE " & Join(lsWhereColumns.ToArray, " AND ")
            End If

            Using Cmd As New SqlCommand(Sql, scConnection, stTransaction)
                ' The timeout is in seconds, so a query running longer than 15 seconds raises an
                ' exception that is wrapped below.
                Cmd.CommandTimeout = 15
                ' The caller's own SqlParameter objects are attached to this command. A
                ' SqlParameter can belong to only one parameter collection at a time, so each call
                ' needs parameter objects that are not already held by another command.
                Cmd.Parameters.AddRange(aspParams)

                Using da As New SqlDataAdapter(Cmd)
                    Using dt As New clsDtPriceRounding
                        da.Fill(dt)
                        ' An empty result leaves dr as Nothing, and Nothing is what the caller
                        ' gets back.
                        If dt.Rows.Count > 0 Then
                            dr = dt.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch Ex As ThreadAbortException
            ' A thread abort is rethrown as it is, so it is not turned into an
            ' ApplicationException like the other failures.
            Throw
        Catch Ex As Exception
            ' The original exception is kept as InnerException. Its message is added to the text
            ' so that the cause is visible without unwrapping it.
            Throw New ApplicationException("clsDbPriceRounding.GetDataRow: Error retrieving data from table ""PriceRounding"": " & Ex.Message, Ex)
        End Try

        Return dr

    End Function

    ''' <summary>
    ''' Looks up a row by its ID and returns the first row found, or Nothing if no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow( _
                ByVal scConnection As SqlConnection, _
                ByVal stTransaction As SqlTransaction, _
                ByVal intID As Int32 _
                        ) As clsDrPriceRounding
        Dim dr As clsDrPriceRounding = Nothing

        Try

            Dim Sql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp]" _
                        & " FROM [PriceRounding]" _
                        & " WHERE [ID] = @ID"

            Using Cmd As New SqlCommand(Sql, scConnection, stTransaction)
                Cmd.CommandTimeout = 15
                ' AddWithValue takes its SQL type from the Int32 argument, so @ID is sent as an
                ' int parameter.
                Cmd.Parameters.AddWithValue("@ID", intID)

                Using da As New SqlDataAdapter(Cmd)
                    Using dt As New clsDtPriceRounding
                        da.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            dr = dt.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch Ex As ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataRow: Error retrieving data from table ""PriceRounding"": " & Ex.Message, Ex)
        End Try

        Return dr

    End Function

    ''' <summary>
    ''' Loads the whole PriceRounding table with no filter and no ordering. A table with no rows
    ''' gives back an empty typed table, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable( _
                ByVal scConnection As SqlConnection, _
                ByVal stTransaction As SqlTransaction _
                        ) As clsDtPriceRounding
        ' dt is only assigned inside the Try. Every failure path throws, so the Return below is
        ' reached only after Fill has run.
        Dim dt As clsDtPriceRounding

        Try

            Dim Sql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp]" _
                        & " FROM [PriceRounding]"

            Using Cmd As New SqlCommand(Sql, scConnection, stTransaction)
                Cmd.CommandTimeout = 15
                Using da As New SqlDataAdapter(Cmd)
                    dt = New clsDtPriceRounding
                    ' Fill adds the result rows to the typed table, which is created just before,
                    ' so it starts empty on every call.
                    da.Fill(dt)
                End Using
            End Using

        Catch Ex As ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & Ex.Message, Ex)
        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Loads the whole table, sorted by the text the caller gives, such as "PriceFrom ASC,
    ''' PriceTo".
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
                ByVal strOrderBy As String, _
                ByVal scConnection As SqlConnection, _
                ByVal stTransaction As SqlTransaction _
                        ) As clsDtPriceRounding
        Dim dt As clsDtPriceRounding

        Try

            ' CheckOrderBy runs while the string is being built, so bad sort text throws before
            ' any command is created or sent.
            Dim Sql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp]" _
                        & " FROM [PriceRounding]" _
                        & " ORDER BY " & CheckOrderBy(strOrderBy)

            Using Cmd As New SqlCommand(Sql, scConnection, stTransaction)
                Cmd.CommandTimeout = 15
                Using da As New SqlDataAdapter(Cmd)
                    dt = New clsDtPriceRounding
                    da.Fill(dt)
                End Using
            End Using

        Catch Ex As ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & Ex.Message, Ex)
        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Loads every row matching all the parameters by exact equality. Unlike the Like variants, a
    ''' string value is compared with =, so a "%" in it is matched as a literal character. With no
    ''' parameters, the whole table is returned.
    ''' </summary>
    Friend Shared Function GetDataTable( _
                ByVal scConnection As SqlConnection, _
                ByVal stTransaction As SqlTransaction, _
                ByVal ParamArray aspParams() As SqlParameter _
                            ) As clsDtPriceRounding
        Dim dt As clsDtPriceRounding
        Try

            Dim lsWhereColumns AS New Generic.List(Of String)
            Dim spParam as SqlParameter
            Dim Sql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp]" _
                            & " FROM [PriceRounding]"

            For Each spParam in aspParams


                If not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Every parameter becomes an equality test, whatever the type of its value.
                lsWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lsWhereColumns.Count > 0 Then
                Sql += " WHERE " & Join(lsWhereColumns.ToArray, " AND ")
            End If

            Using Cmd As New SqlCommand(Sql, scConnection, stTransaction)
                Cmd.CommandTimeout = 15
                Cmd.Parameters.AddRange(aspParams)

                Using da As New SqlDataAdapter(Cmd)
                    dt = New clsDtPriceRounding
                    da.Fill(dt)
                End Using
            End Using


        Catch Ex As ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & Ex.Message, Ex)
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Combines the equality filter with a checked sort. The WHERE clause is built first and ORDER
    ''' BY is added after it, because SQL requires that order.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
                ByVal strOrderBy As String, _
                ByVal scConnection As SqlConnection, _
                ByVal stTransaction As SqlTransaction, _
                ByVal ParamArray aspParams() As SqlParameter _
                            ) As clsDtPriceRounding
        Dim dt As clsDtPriceRounding
        Try

            Dim lsWhereColumns AS New Generic.List(Of String)
            Dim spParam as SqlParameter
            Dim Sql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp]" _
                            & " FROM [PriceRounding]"

            For Each spParam in aspParams


                If not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                lsWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lsWhereColumns.Count > 0 Then
                Sql += " WHERE " & Join(lsWhereColumns.ToArray, " AND ")
            End If

            ' This line must stay after the WHERE clause is added. Putting ORDER BY before WHERE
            ' would make the statement invalid.
            Sql += " ORDER BY " & CheckOrderBy(strOrderBy)
            Using Cmd As New SqlCommand(Sql, scConnection, stTransaction)
                Cmd.CommandTimeout = 15
                Cmd.Parameters.AddRange(aspParams)

                Using da As New SqlDataAdapter(Cmd)
                    dt = New clsDtPriceRounding
                    da.Fill(dt)
                End Using
            End Using


        Catch Ex As ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & Ex.Message, Ex)
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Loads every row matching all the parameters, using LIKE for string values and = for all
    ''' others, with no defined order. With no parameters, the whole table is returned.
    ''' </summary>
    Friend Shared Function GetDataTableLike( _
                   ByVal scConnection As SqlConnection, _
                   ByVal stTransaction As SqlTransaction, _
                   ByVal ParamArray aspParams() As SqlParameter _
                               ) As clsDtPriceRounding
        Dim dt As clsDtPriceRounding
        Try

            Dim lsWhereColumns AS New Generic.List(Of String)
            Dim spParam as SqlParameter
            Dim Sql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp]" _
                            & " FROM [PriceRounding]"

            For Each spParam in aspParams


                If not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If


                ' The choice of LIKE or = depends on the runtime type of Value. A string such as
                ' "5%" matches by pattern, while a Decimal such as 5.00D must match exactly.
                If TypeOf spParam.Value Is String Then
                    lsWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lsWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lsWhereColumns.Count > 0 Then
                Sql += " WHERE " & Join(lsWhereColumns.ToArray, " AND ")
            End If

            Using Cmd As New SqlCommand(Sql, scConnection, stTransaction)
                Cmd.CommandTimeout = 15
                Cmd.Parameters.AddRange(aspParams)

                Using da As New SqlDataAdapter(Cmd)
                    dt = New clsDtPriceRounding
                    da.Fill(dt)
                End Using
            End Using


        Catch Ex As ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & Ex.Message, Ex)
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Same filter as GetDataTableLike, followed by an ORDER BY that CheckOrderBy has accepted.
    ''' This is the only variant here that both pattern-matches strings and sorts.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort( _
                    ByVal strOrderBy as String, _
                    ByVal scConnection As SqlConnection, _
                    ByVal stTransaction As SqlTransaction, _
                    ByVal ParamArray aspParams() As SqlParameter _
                                ) As clsDtPriceRounding
        Dim dt As clsDtPriceRounding
        Try

            Dim lsWhereColumns AS New Generic.List(Of String)
            Dim spParam as SqlParameter
            Dim Sql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp]" _
                            & " FROM [PriceRounding]"

            For Each spParam in aspParams


                If not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If


                If TypeOf spParam.Value Is String Then
                    lsWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lsWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lsWhereColumns.Count > 0 Then
                Sql += " WHERE " & Join(lsWhereColumns.ToArray, " AND ")
            End If
            ' The sort text is checked after the WHERE clause is built. A bad sort string still
            ' throws before the command runs.
            Sql += " ORDER BY " & CheckOrderBy(strOrderBy)
            Using Cmd As New SqlCommand(Sql, scConnection, stTransaction)
                Cmd.CommandTimeout = 15
                Cmd.Parameters.AddRange(aspParams)

                Using da As New SqlDataAdapter(Cmd)
                    dt = New clsDtPriceRounding
                    da.Fill(dt)
                End Using
            End Using

        Catch Ex As ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & Ex.Message, Ex)
        End Try

        Return dt
    End Function
    ''' <summary>
    ''' Returns the rows whose ID equals intID as a table rather than as a single row. The table is
    ''' empty when no row matches.
    ''' </summary>
    Friend Shared Function GetDataTable( _
                ByVal scConnection As SqlConnection, _
                ByVal stTransaction As SqlTransaction, _
                ByVal intID As Int32 _
            ) As clsDtPriceRounding
        Dim dt As clsDtPriceRounding

        Try
            Dim Sql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp]" _
                        & " FROM [PriceRounding]" _
                        & " WHERE [ID] = @ID"

            Using Cmd As New SqlCommand(Sql, scConnection, stTransaction)
                Cmd.CommandTimeout = 15
                ' This is the only parameter in the query, so the WHERE text is fixed and no name
                ' checks are needed.
                Cmd.Parameters.AddWithValue("@ID", intID)

                Using da As New SqlDataAdapter(Cmd)
                    dt = New clsDtPriceRounding
                    da.Fill(dt)
                End Using
            End Using

        Catch Ex As ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & Ex.Message, Ex)
        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Filters by ID and then sorts the rows that match. The sort decides the order only when more
    ''' than one row has the same ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
                ByVal strOrderBy As String, _
                ByVal scConnection As SqlConnection, _
                ByVal stTransaction As SqlTransaction, _
                ByVal intID As Int32 _
            ) As clsDtPriceRounding
        Dim dt As clsDtPriceRounding

        Try
            ' The clauses are joined in the order FROM, WHERE, ORDER BY. The sort text comes only
            ' from CheckOrderBy, so an invalid sort throws before the command is built.
            Dim Sql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp]" _
                        & " FROM [PriceRounding]" _
                        & " WHERE [ID] = @ID" _
                        & " ORDER BY " & CheckOrderBy(strOrderBy)

            Using Cmd As New SqlCommand(Sql, scConnection, stTransaction)
                Cmd.CommandTimeout = 15
                Cmd.Parameters.AddWithValue("@ID", intID)

                Using da As New SqlDataAdapter(Cmd)
                    dt = New clsDtPriceRounding
                    da.Fill(dt)
                End Using
            End Using

        Catch Ex As ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataTable: Error retrieving data from table ""PriceRounding"": " & Ex.Message, Ex)
        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Loads the whole table into a typed data set rather than a single table. The rows go into the
    ''' data set's table named "PriceRounding".
    ''' </summary>
    Friend Shared Function GetDataSet( _
                ByVal scConnection As SqlConnection, _
                ByVal stTransaction As SqlTransaction _
            ) As clsDsPriceRounding
        Dim ds As clsDsPriceRounding

        Try

            Dim Sql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp]" _
                        & " FROM [PriceRounding]"

            Using Cmd As New SqlCommand(Sql, scConnection, stTransaction)
                Cmd.CommandTimeout = 15
                Using da As New SqlDataAdapter(Cmd)
                    ds = New clsDsPriceRounding
                    ' The second argument names the target table. Fill uses an existing table of
                    ' that name in the data set or creates one if there is none.
                    da.Fill(ds, "PriceRounding")
                End Using
            End Using

        Catch Ex As ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataSet: Error retrieving data from table ""PriceRounding"": " & Ex.Message, Ex)
        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Loads the whole table, sorted by the checked sort text, into the "PriceRounding" table of a
    ''' new typed data set.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
                ByVal strOrderBy As String, _
                ByVal scConnection As SqlConnection, _
                ByVal stTransaction As SqlTransaction _
            ) As clsDsPriceRounding
        Dim ds As clsDsPriceRounding

        Try

            Dim Sql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp]" _
                        & " FROM [PriceRounding]" _
                        & " ORDER BY " & CheckOrderBy(strOrderBy)

            Using Cmd As New SqlCommand(Sql, scConnection, stTransaction)
                Cmd.CommandTimeout = 15
                Using da As New SqlDataAdapter(Cmd)
                    ds = New clsDsPriceRounding
                    ' The table name here must match the one used by GetDataSet, so that both
                    ' methods fill the same table of the typed data set.
                    da.Fill(ds, "PriceRounding")
                End Using
            End Using

        Catch Ex As ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbPriceRounding.GetDataSet: Error retrieving data from table ""PriceRounding"": " & Ex.Message, Ex)
        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Loads the rows that match all the parameters by equality into a new typed data set. It
    ''' builds its WHERE clause the same way as the parameter overload of GetDataTable.
    ''' </summary>
    Friend Shared Function GetDataSet( _
                ByVal scConnection As SqlConnection, _
                ByVal stTransaction As SqlTransaction, _
                ByVal ParamArray aspParams() As SqlParameter _
            ) As clsDsPriceRounding
        Dim ds As clsDsPriceRounding

        Try

            Dim lsWhereColumns AS New Generic.List(Of String)
            Dim spParam as SqlParameter
            Dim Sql As String = "SELECT [ID], [HQID], [PriceFrom], [PriceTo], [UseMultipleOfRule], [MultipleOf], [UseEndsInRule], [EndsIn], [DBTimeStamp]" _
                            & " FROM [PriceRounding]"

            For Each spParam in aspParams


                If not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' As in GetDataTable, string values here are compared with =, not LIKE.
                lsWhereColumns.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lsWhereColumns.Count > 0 Then
                Sql += " WHERE " & Join(lsWhereColumns.ToArray, " AND ")
            End If

            Using Cmd As New SqlCommand(Sql, scConnection, stTransaction)
                Cmd.CommandTimeout = 15
                ' The parameters are attached only after the SQL text is complete, and each name
                ' in the WHERE clause is bound to the parameter object it came from.
                Cmd.Parameters.AddRange(aspParams)

                Using da As New SqlDataAdapter(Cmd)
                    ds = New clsDsPriceRounding
                    ' On success the data set holds a "PriceRounding" table, which is empty when
                    ' no row matches.
                    da.Fill(ds, "PriceRounding")
                End Using
            End Using

        Catch Ex As ThreadAbortException
            Throw
        Catch Ex As Exception
            ' A failure is reported with this method's name in the message and the original
            ' exception kept as InnerException.
            Throw New ApplicationException("clsDbPriceRounding.GetDataSet: Error retrieving data from table ""PriceRounding"": " & Ex.Message, Ex)
        End Try

        Return ds

    End Function

#End Region

End Class
