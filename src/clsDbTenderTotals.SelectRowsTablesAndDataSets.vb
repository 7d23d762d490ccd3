Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTenderTotals

    ''' <summary>Select a <c>TenderTotals</c> table row using a <c>LIKE</c> where clause filter.</summary>
    ''' <param name="aspParams">The filter parameters</param>
    ''' <returns><c>clsDrTenderTotals</c> <em>or</em> <c>Nothing</c></returns>
    ''' <exception cref="System.ApplicationException">Thrown with an appropriate message if the query failed</exception>
    ''' <remarks>Assumes that all the supplied string parameters should be used in a <c>LIKE</c> comparison.</remarks>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrTenderTotals

        Dim rtnValue As clsDrTenderTotals = Nothing

        Try

            ' One entry per parameter, each holding a single column comparison.
            Dim lstrWhere As New List(Of String)
            ' The thirteen columns are listed by name, so the fill gets exactly these columns
            ' whatever else the table may hold.
            Dim strSql As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]"

            ' Where clause?
            For Each iParam As SqlParameter In aspParams

                ' Check for missing leading "@" 
                If Not iParam.ParameterName.StartsWith("@") Then
                    ' This throw sits inside the Try, so the caller receives it wrapped in the
                    ' ApplicationException built below, with the method prefix added to the
                    ' message.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & iParam.ParameterName)
                End If

                ' Only values of type String become LIKE comparisons, so any % or _ inside the
                ' value acts as a wildcard, and a value without wildcards still matches only
                ' exactly. Numbers, dates and every other type use =. A DBNull value also lands on
                ' =, and = NULL is never true under SQL Server's default ANSI_NULLS setting.
                If TypeOf iParam.Value Is String Then
                    ' The column name is the parameter name with its '@' stripped, e.g. "@StoreID"
                    ' gives "[StoreID] LIKE @StoreID", so each parameter must be named exactly
                    ' after a TenderTotals column.
                    lstrWhere.Add("[" & iParam.ParameterName.Trim("@"c) & "] LIKE " & iParam.ParameterName)
                Else
                    lstrWhere.Add("[" & iParam.ParameterName.Trim("@"c) & "] = " & iParam.ParameterName)
                End If
            Next
            ' Without parameters no WHERE is added, and every row in the table is read.
            If lstrWhere.Count > 0 Then
                ' Clauses are always joined with AND, and an empty parameter array adds no WHERE,
                ' so every row is read. Example: a string "@StoreID" and an integer "@BatchNumber"
                ' give " WHERE [StoreID] LIKE @StoreID AND [BatchNumber] = @BatchNumber".
                strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            ' Connect, command & query
            Using conTenderTotals As New SqlConnection(Settings.RmsConnectionString)

                conTenderTotals.Open()
                Using cmdTenderTotals As New SqlCommand(strSql, conTenderTotals)

                    ' Fifteen seconds, half the ADO.NET default of 30. A slower query fails and
                    ' reaches the caller as the ApplicationException below.
                    cmdTenderTotals.CommandTimeout = 15
                    ' The caller's own SqlParameter objects join this command's collection.
                    ' ADO.NET refuses to add a parameter that another collection already holds, so
                    ' pass new parameter objects on each call.
                    cmdTenderTotals.Parameters.AddRange(aspParams)
                    Using sdaTenderTotals As New SqlDataAdapter(cmdTenderTotals)

                        Using odtTenderTotals As New clsDtTenderTotals

                            ' The connection is already open, so Fill leaves it open afterwards
                            ' instead of opening and closing it itself.
                            sdaTenderTotals.Fill(odtTenderTotals)

                            ' Only ever return one row!
                            If odtTenderTotals.Rows.Count > 0 Then
                                ' Every matching row is loaded and only the first is kept. With no
                                ' ORDER BY, SQL Server does not guarantee which matching row comes
                                ' first. Zero rows leave the result as Nothing.
                                rtnValue = CType(odtTenderTotals.Rows(0), clsDrTenderTotals)
                            End If

                        End Using

                    End Using

                End Using

                ' Close here runs only on the success path. End Using disposes, and so closes, the
                ' connection even when an exception skips this line.
                conTenderTotals.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Don't worry about these, just pass them up
            Throw
        Catch ex As Exception
            ' The ThreadAbortException catch must stay ahead of this one, or an abort would be
            ' caught here and rethrown as an ApplicationException.
            Throw New ApplicationException("clsDbTenderTotals.GetDataRow: Error retrieving data from table ""TenderTotals"": " & ex.Message, ex)
        End Try

        ' Nothing means no row matched. Every failure arrives as an ApplicationException rather
        ' than as a return value.
        Return rtnValue
    End Function

    ''' <summary>Select all <c>TenderTotals</c> rows in the original table sort order.</summary>
    ''' <returns><c>clsDtTenderTotals</c></returns>
    ''' <exception cref="System.ApplicationException">Thrown with an appropriate message if the query failed</exception>
    Friend Shared Function GetDataTable() As clsDtTenderTotals

        Dim rtnValue As clsDtTenderTotals

        Try

            Dim strSql As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]"

            Using conTenderTotals As New SqlConnection(Settings.RmsConnectionString)

                conTenderTotals.Open()
                Using cmdTenderTotals As New SqlCommand(strSql, conTenderTotals)

                    cmdTenderTotals.CommandTimeout = 15
                    Using sdaTenderTotals As New SqlDataAdapter(cmdTenderTotals)

                        ' A new table is made on each call, so an empty result gives an empty
                        ' table, never Nothing.
                        rtnValue = New clsDtTenderTotals

                        sdaTenderTotals.Fill(rtnValue)

                    End Using

                End Using
                conTenderTotals.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Don't worry about these; just pass them up
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderTotals.GetDataTable: Error retrieving data from table ""TenderTotals"": " & ex.Message, ex)
        End Try

        Return rtnValue
    End Function

    ''' <summary>Select all <c>TenderTotals</c> rows in the desired sort order.</summary>
    ''' <returns><c>clsDtTenderTotals</c></returns>
    ''' <exception cref="System.ApplicationException">Thrown with an appropriate message if the query failed</exception>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtTenderTotals

        Dim rtnValue As clsDtTenderTotals

        Try

            ' The sort text is checked before it is concatenated into the SELECT, so a rejected
            ' value throws before any connection is opened.
            CheckOrderBy(strOrderBy)
            Dim strSql As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]" & If(String.IsNullOrWhiteSpace(strOrderBy), "", " ORDER BY " & strOrderBy)

            Using conTenderTotals As New SqlConnection(Settings.RmsConnectionString)

                conTenderTotals.Open()
                Using cmdTenderTotals As New SqlCommand(strSql, conTenderTotals)

                    cmdTenderTotals.CommandTimeout = 15
                    Using sdaTenderTotals As New SqlDataAdapter(cmdTenderTotals)

                        rtnValue = New clsDtTenderTotals

                        sdaTenderTotals.Fill(rtnValue)

                    End Using

                End Using
                conTenderTotals.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Don't worry about these; just pass them up
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderTotals.GetDataTable: Error retrieving data from table ""TenderTotals"": " & ex.Message, ex)
        End Try

        Return rtnValue
    End Function

    ''' <summary>Select a <c>TenderTotals</c> table using an <c>=</c> where clause filter.</summary>
    ''' <param name="aspParams">The filter parameters</param>
    ''' <returns><c>clsDtTenderTotals</c></returns>
    ''' <exception cref="System.ApplicationException">Thrown with an appropriate message if the query failed</exception>
    ''' <remarks>Assumes that all the supplied parameters should be used in an  <c>=</c> comparison.</remarks>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtTenderTotals

        Dim rtnValue As clsDtTenderTotals

        Try

            ' The list stays empty when no parameters are passed, and then no WHERE clause is
            ' written.
            Dim lstrWhere As New List(Of String)
            Dim strSql As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]"

            ' Where clause?
            For Each iParam As SqlParameter In aspParams

                ' Check for missing leading "@" 
                If Not iParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & iParam.ParameterName)
                End If

                ' Every parameter, string or not, becomes an = comparison here, so a % or _ in a
                ' string value is matched literally and not as a wildcard.
                lstrWhere.Add("[" & iParam.ParameterName.Trim("@"c) & "] = " & iParam.ParameterName)
            Next
            If lstrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            ' Connect, command & query
            Using conTenderTotals As New SqlConnection(Settings.RmsConnectionString)

                conTenderTotals.Open()
                Using cmdTenderTotals As New SqlCommand(strSql, conTenderTotals)

                    cmdTenderTotals.CommandTimeout = 15
                    cmdTenderTotals.Parameters.AddRange(aspParams)
                    Using sdaTenderTotals As New SqlDataAdapter(cmdTenderTotals)

                        rtnValue = New clsDtTenderTotals

                        sdaTenderTotals.Fill(rtnValue)

                    End Using

                End Using
                conTenderTotals.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Don't worry about these; just pass them up
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderTotals.GetDataTable: Error retrieving data from table ""TenderTotals"": " & ex.Message, ex)
        End Try

        Return rtnValue
    End Function

    ''' <summary>Select a <c>TenderTotals</c> table using an <c>=</c> where clause filter and a desired sort order.</summary>
    ''' <param name="aspParams">The filter parameters</param>
    ''' <returns><c>clsDtTenderTotals</c></returns>
    ''' <exception cref="System.ApplicationException">Thrown with an appropriate message if the query failed</exception>
    ''' <remarks>Assumes that all the supplied parameters should be used in an  <c>=</c> comparison.</remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtTenderTotals

        Dim rtnValue As clsDtTenderTotals

        Try

            Dim lstrWhere As New List(Of String)
            Dim strSql As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]"

            ' Where clause?
            For Each iParam As SqlParameter In aspParams

                ' Check for missing leading "@" 
                If Not iParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & iParam.ParameterName)
                End If

                ' Every parameter becomes an = comparison, so wildcard characters in string values
                ' are matched literally.
                lstrWhere.Add("[" & iParam.ParameterName.Trim("@"c) & "] = " & iParam.ParameterName)
            Next
            If lstrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            ' Sort
            CheckOrderBy(strOrderBy)
            ' In T-SQL, ORDER BY must follow WHERE, so the sort is appended only after the filter
            ' clauses are in place.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

            ' Connect, command & query
            Using conTenderTotals As New SqlConnection(Settings.RmsConnectionString)

                conTenderTotals.Open()
                Using cmdTenderTotals As New SqlCommand(strSql, conTenderTotals)

                    cmdTenderTotals.CommandTimeout = 15
                    cmdTenderTotals.Parameters.AddRange(aspParams)
                    Using sdaTenderTotals As New SqlDataAdapter(cmdTenderTotals)

                        rtnValue = New clsDtTenderTotals

                        sdaTenderTotals.Fill(rtnValue)

                    End Using

                End Using
                conTenderTotals.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Don't worry about these; just pass them up
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderTotals.GetDataTable: Error retrieving data from table ""TenderTotals"": " & ex.Message, ex)
        End Try

        Return rtnValue
    End Function

    ''' <summary>Select a <c>TenderTotals</c> table using a <c>LIKE</c> where clause filter.</summary>
    ''' <param name="aspParams">The filter parameters</param>
    ''' <returns><c>clsDtTenderTotals</c></returns>
    ''' <exception cref="System.ApplicationException">Thrown with an appropriate message if the query failed</exception>
    ''' <remarks>Assumes that all the supplied string parameters should be used in a <c>LIKE</c> comparison.</remarks>
    Friend Overloads Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtTenderTotals

        Dim rtnValue As clsDtTenderTotals

        Try

            Dim lstrWhere As New List(Of String)
            Dim strSql As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]"

            ' Where clause?
            For Each iParam As SqlParameter In aspParams

                ' Check for missing leading "@" 
                If Not iParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & iParam.ParameterName)
                End If

                ' String values become LIKE patterns in which % and _ act as wildcards. All other
                ' types, and DBNull, use =.
                If TypeOf iParam.Value Is String Then
                    lstrWhere.Add("[" & iParam.ParameterName.Trim("@"c) & "] LIKE " & iParam.ParameterName)
                Else
                    lstrWhere.Add("[" & iParam.ParameterName.Trim("@"c) & "] = " & iParam.ParameterName)
                End If
            Next
            If lstrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            ' Connect, command & query
            Using conTenderTotals As New SqlConnection(Settings.RmsConnectionString)

                conTenderTotals.Open()
                Using cmdTenderTotals As New SqlCommand(strSql, conTenderTotals)

                    cmdTenderTotals.CommandTimeout = 15
                    cmdTenderTotals.Parameters.AddRange(aspParams)
                    Using sdaTenderTotals As New SqlDataAdapter(cmdTenderTotals)

                        rtnValue = New clsDtTenderTotals

                        sdaTenderTotals.Fill(rtnValue)

                    End Using

                End Using
                conTenderTotals.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Don't worry about these; just pass them up
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderTotals.GetDataTable: Error retrieving data from table ""TenderTotals"": " & ex.Message, ex)
        End Try

        Return rtnValue
    End Function

    ''' <summary>Select a <c>TenderTotals</c> table using a <c>LIKE</c> where clause filter.</summary>
    ''' <param name="aspParams">The filter parameters</param>
    ''' <returns><c>clsDtTenderTotals</c></returns>
    ''' <exception cref="System.ApplicationException">Thrown with an appropriate message if the query failed</exception>
    ''' <remarks>Assumes that all the supplied string parameters should be used in a <c>LIKE</c> comparison.</remarks>
    Friend Overloads Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtTenderTotals

        Dim rtnValue As clsDtTenderTotals

        Try

            Dim lstrWhere As New List(Of String)
            ' The query starts unfiltered, and the WHERE and ORDER BY clauses are appended below
            ' in that order.
            Dim strSql As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]"

            ' Where clause?
            For Each iParam As SqlParameter In aspParams

                ' Check for missing leading "@" 
                If Not iParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & iParam.ParameterName)
                End If

                ' String values become LIKE patterns in which % and _ act as wildcards. All other
                ' types, and DBNull, use =.
                If TypeOf iParam.Value Is String Then
                    lstrWhere.Add("[" & iParam.ParameterName.Trim("@"c) & "] LIKE " & iParam.ParameterName)
                Else
                    lstrWhere.Add("[" & iParam.ParameterName.Trim("@"c) & "] = " & iParam.ParameterName)
                End If
            Next
            If lstrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            ' Sort
            CheckOrderBy(strOrderBy)
            ' The sort is appended after the WHERE clause because T-SQL requires ORDER BY to come
            ' last.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

            ' Connect, command & query
            Using conTenderTotals As New SqlConnection(Settings.RmsConnectionString)

                conTenderTotals.Open()
                Using cmdTenderTotals As New SqlCommand(strSql, conTenderTotals)

                    cmdTenderTotals.CommandTimeout = 15
                    cmdTenderTotals.Parameters.AddRange(aspParams)
                    Using sdaTenderTotals As New SqlDataAdapter(cmdTenderTotals)

                        rtnValue = New clsDtTenderTotals

                        sdaTenderTotals.Fill(rtnValue)

                    End Using

                End Using
                conTenderTotals.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Don't worry about these; just pass them up
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderTotals.GetDataTable: Error retrieving data from table ""TenderTotals"": " & ex.Message, ex)
        End Try

        Return rtnValue
    End Function

    ''' <summary>Select all <c>TenderTotals</c> rows in the original table sort order.</summary>
    ''' <returns><c>clsDsTenderTotals</c></returns>
    ''' <exception cref="System.ApplicationException">Thrown with an appropriate message if the query failed</exception>
    Friend Overloads Shared Function GetDataSet() As clsDsTenderTotals

        Dim rtnValue As clsDsTenderTotals

        Try

            Dim strSql As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]"

            Using conTenderTotals As New SqlConnection(Settings.RmsConnectionString)

                conTenderTotals.Open()
                Using cmdTenderTotals As New SqlCommand(strSql, conTenderTotals)

                    cmdTenderTotals.CommandTimeout = 15
                    Using sdaTenderTotals As New SqlDataAdapter(cmdTenderTotals)

                        ' A new dataset is made on each call, so an empty result gives an empty
                        ' TenderTotals table, never Nothing.
                        rtnValue = New clsDsTenderTotals

                        ' Rows go into the dataset table named "TenderTotals", so readers must
                        ' look that table up by this name.
                        sdaTenderTotals.Fill(rtnValue, "TenderTotals")

                    End Using

                End Using
                conTenderTotals.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Don't worry about these; just pass them up
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderTotals.GetDataSet: Error retrieving data from table ""TenderTotals"": " & ex.Message, ex)
        End Try

        Return rtnValue
    End Function

    ''' <summary>Select all <c>TenderTotals</c> rows in the desired sort order.</summary>
    ''' <returns><c>clsDsTenderTotals</c></returns>
    ''' <exception cref="System.ApplicationException">Thrown with an appropriate message if the query failed</exception>
    Friend Overloads Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsTenderTotals

        Dim rtnValue As clsDsTenderTotals

        Try

            ' The sort text is checked before it is concatenated, so a rejected value throws
            ' before any connection is opened.
            CheckOrderBy(strOrderBy)
            Dim strSql As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]" & If(String.IsNullOrWhiteSpace(strOrderBy), "", " ORDER BY " & strOrderBy)

            Using conTenderTotals As New SqlConnection(Settings.RmsConnectionString)

                conTenderTotals.Open()
                Using cmdTenderTotals As New SqlCommand(strSql, conTenderTotals)

                    cmdTenderTotals.CommandTimeout = 15
                    Using sdaTenderTotals As New SqlDataAdapter(cmdTenderTotals)

                        rtnValue = New clsDsTenderTotals

                        sdaTenderTotals.Fill(rtnValue, "TenderTotals")

                    End Using

                End Using
                conTenderTotals.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Don't worry about these; just pass them up
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderTotals.GetDataSet: Error retrieving data from table ""TenderTotals"": " & ex.Message, ex)
        End Try

        Return rtnValue
    End Function

    ''' <summary>Select a <c>TenderTotals</c> table using an <c>=</c> where clause filter.</summary>
    ''' <param name="aspParams">The filter parameters</param>
    ''' <returns><c>clsDsTenderTotals</c></returns>
    ''' <exception cref="System.ApplicationException">Thrown with an appropriate message if the query failed</exception>
    ''' <remarks>Assumes that all the supplied parameters should be used in an  <c>=</c> comparison.</remarks>
    Friend Overloads Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsTenderTotals

        Dim rtnValue As clsDsTenderTotals

        Try

            Dim lstrWhere As New List(Of String)
            Dim strSql As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]"

            ' Where clause?
            For Each iParam As SqlParameter In aspParams

                ' Check for missing leading "@" 
                If Not iParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & iParam.ParameterName)
                End If

                ' Every parameter becomes an = comparison, so wildcard characters in string values
                ' are matched literally.
                lstrWhere.Add("[" & iParam.ParameterName.Trim("@"c) & "] = " & iParam.ParameterName)
            Next
            If lstrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            ' Connect, command & query
            Using conTenderTotals As New SqlConnection(Settings.RmsConnectionString)

                conTenderTotals.Open()
                Using cmdTenderTotals As New SqlCommand(strSql, conTenderTotals)

                    cmdTenderTotals.CommandTimeout = 15
                    cmdTenderTotals.Parameters.AddRange(aspParams)
                    Using sdaTenderTotals As New SqlDataAdapter(cmdTenderTotals)

                        rtnValue = New clsDsTenderTotals

                        sdaTenderTotals.Fill(rtnValue, "TenderTotals")

                    End Using

                End Using
                conTenderTotals.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Don't worry about these; just pass them up
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderTotals.GetDataSet: Error retrieving data from table ""TenderTotals"": " & ex.Message, ex)
        End Try

        Return rtnValue
    End Function

    ''' <summary>Select a <c>TenderTotals</c> table using an <c>=</c> where clause filter and a desired sort order.</summary>
    ''' <param name="aspParams">The filter parameters</param>
    ''' <returns><c>clsDsTenderTotals</c></returns>
    ''' <exception cref="System.ApplicationException">Thrown with an appropriate message if the query failed</exception>
    ''' <remarks>Assumes that all the supplied parameters should be used in an  <c>=</c> comparison.</remarks>
    Friend Overloads Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsTenderTotals

        Dim rtnValue As clsDsTenderTotals

        Try

            Dim lstrWhere As New List(Of String)
            Dim strSql As String = "SELECT [StoreID], [BatchNumber], [TenderID], [Open], [Shift], [Close], [Count], [DBTimeStamp], [OpenForeign], [CloseForeign], [ShiftForeign], [ShiftRoundingError], [ID] FROM [TenderTotals]"

            ' Where clause?
            For Each iParam As SqlParameter In aspParams

                ' Check for missing leading "@" 
                If Not iParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & iParam.ParameterName)
                End If

                ' Every parameter becomes an = comparison, so wildcard characters in string values
                ' are matched literally.
                lstrWhere.Add("[" & iParam.ParameterName.Trim("@"c) & "] = " & iParam.ParameterName)
            Next
            If lstrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            ' Sort
            CheckOrderBy(strOrderBy)
            ' The sort is appended after the WHERE clause because T-SQL requires ORDER BY to come
            ' last.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

            ' Connect, command & query
            Using conTenderTotals As New SqlConnection(Settings.RmsConnectionString)

                conTenderTotals.Open()
                Using cmdTenderTotals As New SqlCommand(strSql, conTenderTotals)

                    cmdTenderTotals.CommandTimeout = 15
                    cmdTenderTotals.Parameters.AddRange(aspParams)
                    Using sdaTenderTotals As New SqlDataAdapter(cmdTenderTotals)

                        rtnValue = New clsDsTenderTotals

                        sdaTenderTotals.Fill(rtnValue, "TenderTotals")

                    End Using

                End Using
                conTenderTotals.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Don't worry about these; just pass them up
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTenderTotals.GetDataSet: Error retrieving data from table ""TenderTotals"": " & ex.Message, ex)
        End Try

        Return rtnValue
    End Function

    ''' <summary>Rejects a sort clause that holds anything but column names, brackets, commas and sort keywords.</summary>
    Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
        ' A null or empty sort string skips the pattern test and returns without an error; the
        ' callers then leave the ORDER BY out.
        If String.IsNullOrEmpty(strOrderBy) Then Return
        ' Only word characters, whitespace, square brackets, commas and dots pass, so "[StoreID]
        ' DESC, [BatchNumber]" is accepted while quotes, semicolons, parentheses and hyphens are
        ' rejected. This pattern is the only check on sort text that is concatenated straight into
        ' the SQL, since a column name in ORDER BY cannot be passed as a SqlParameter.
        If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
            Throw New ApplicationException("Invalid sort order: " & strOrderBy)
        End If
    End Sub


End Class
