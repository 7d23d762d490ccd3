' Reads rows of the POH_ReqBatch table through a caller-supplied SqlConnection and returns them as
' a single typed row, a typed table or a typed dataset. Every method selects the same five columns
' and then narrows the query in one of three ways: by an @ID value, by a WHERE clause built from
' parameter names, or by an ORDER BY text that must first pass ValidateOrderBy. For the
' parameter-driven methods, each parameter's name minus its '@' becomes the column name, so
' "@Code" yields "[Code] = @Code", or "[Code] LIKE @Code" in the Like variants when the value is a
' String. Every query uses a 15-second timeout, and SqlDataAdapter.Fill opens the connection if it
' is closed and leaves it as it found it. A ThreadAbortException passes through unchanged, while
' any other failure is rethrown as an ApplicationException that keeps the original as its inner
' exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPOH_ReqBatch

    ''' <summary>
    ''' Guards text that is appended straight into SQL. It accepts a comma-separated list of names
    ''' made only of word characters, dots and square brackets, each optionally followed by ASC or
    ''' DESC in any case. For example, "Code DESC, [Name]" passes, but "Code; DELETE" fails on the
    ''' ';'. Nothing, an empty string and whitespace-only input also fail and throw. The text is
    ''' returned unchanged, surrounding spaces included.
    ''' </summary>
    Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String
        If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*[\w\.\[\]]+(\s+(ASC|DESC))?(\s*,\s*[\w\.\[\]]+(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        End If
        Return strOrderBy
    End Function

    ''' <summary>
    ''' Returns the first row that matches every parameter, or Nothing when no row matches. Any
    ''' further matches are dropped, and the query has no ORDER BY, so which matching row comes
    ''' first is up to the server.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
                                          ByVal ParamArray aspParams() As SqlParameter) As clsDrPOH_ReqBatch

        Dim drReturn As clsDrPOH_ReqBatch = Nothing

        Try

            Dim aryWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            ' Build SELECT query
            For Each spParam As SqlParameter In aspParams
                ' A name without the leading '@' would put a bare word into the WHERE clause, so
                ' it is rejected before any SQL is sent.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' String values become LIKE tests, so '%' and '_' in the value act as wildcards;
                ' every other value type, DBNull included, gets an equality test.
                If TypeOf spParam.Value Is String Then
                    ' Trim("@"c) strips '@' from both ends of the name. For example, "@Code"
                    ' becomes "[Code] LIKE @Code", so the parameter name must match a real column
                    ' name.
                    aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' With no parameters, no WHERE is added and the whole table is read, so the first row
            ' of the table is returned.
            If aryWhere.Count > 0 Then
                ' Two parameters @Code = "AB%" and @Inactive = False give " WHERE [Code] LIKE
                ' @Code AND [Inactive] = @Inactive".
                strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")
            End If

            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                ' The caller's own parameter objects are attached to this command. An SqlParameter
                ' already held by another command's collection is refused, so each call needs
                ' parameter objects that no other command holds.
                cmdTemp.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Using dtTemp As New clsDtPOH_ReqBatch
                        daTemp.Fill(dtTemp)
                        If dtTemp.Rows.Count > 0 Then
                            ' The cast relies on the typed table producing clsDrPOH_ReqBatch rows
                            ' when Fill adds them.
                            drReturn = CType(dtTemp.Rows(0), clsDrPOH_ReqBatch)
                        End If
                    End Using
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Caught on its own so that a thread abort is not wrapped into an ApplicationException
            ' by the general handler below.
            Throw
        Catch ex As Exception
            ' Wrapping keeps the original exception as InnerException and copies its message, so
            ' callers see the table name plus the underlying cause.
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataRow: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return drReturn

    End Function

    ''' <summary>
    ''' Looks up one record by its ID and returns Nothing when no row has that ID; if several rows
    ''' share the ID, only the first one read is kept.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                      ByVal intID As Integer) _
                     As clsDrPOH_ReqBatch

        Dim drReturn As clsDrPOH_ReqBatch = Nothing

        Try

            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch] WHERE [ID] = @ID"

            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                ' AddWithValue infers the parameter type from the Integer argument, so the value
                ' is sent as an int and never pasted into the SQL text.
                cmdTemp.Parameters.AddWithValue("@ID", intID)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Using dtTemp As New clsDtPOH_ReqBatch
                        daTemp.Fill(dtTemp)
                        If dtTemp.Rows.Count > 0 Then
                            drReturn = CType(dtTemp.Rows(0), clsDrPOH_ReqBatch)
                        End If
                    End Using
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataRow: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return drReturn

    End Function

    ''' <summary>
    ''' Reads the entire table with no filter and no ORDER BY, so row order is whatever the server
    ''' returns.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) _
                         As clsDtPOH_ReqBatch

        ' Left unassigned on purpose: every path that reaches the Return either fills it or has
        ' already thrown.
        Dim dtReturn As clsDtPOH_ReqBatch

        Try

            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    dtReturn = New clsDtPOH_ReqBatch
                    daTemp.Fill(dtReturn)
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataTable: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Same as the unfiltered read, but sorted by caller-supplied ORDER BY text.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                            ByVal scConnection As SqlConnection) _
                                            As clsDtPOH_ReqBatch

        Dim dtReturn As clsDtPOH_ReqBatch

        Try

            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            ' ValidateOrderBy runs inside the Try, so a rejected clause comes back as an
            ' ApplicationException wrapped inside a second ApplicationException from the catch
            ' below.
            strSQL &= " ORDER BY " & ValidateOrderBy(strOrderBy)

            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    dtReturn = New clsDtPOH_ReqBatch
                    daTemp.Fill(dtReturn)
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataTable: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Filters with an equality test on every parameter, whatever the value type. Unlike
    ''' GetDataTableLike, a String value containing '%' is matched literally, not as a pattern.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                        ByVal ParamArray aspParams() As SqlParameter) _
                                        As clsDtPOH_ReqBatch

        Dim dtReturn As clsDtPOH_ReqBatch

        Try

            Dim aryWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            ' Build SELECT query
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' "@Name" with value "Main" gives "[Name] = @Name"; several clauses are later
                ' joined with AND, so a row must match all of them.
                aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If aryWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")
            End If

            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    dtReturn = New clsDtPOH_ReqBatch
                    daTemp.Fill(dtReturn)
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataTable: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Equality-filtered read that is also sorted by validated ORDER BY text.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                            ByVal scConnection As SqlConnection, _
                                            ByVal ParamArray aspParams() As SqlParameter) _
                                            As clsDtPOH_ReqBatch

        Dim dtReturn As clsDtPOH_ReqBatch

        Try

            Dim aryWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            ' Build SELECT query
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If aryWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")
            End If

            ' The ORDER BY is appended after the WHERE clause, the order T-SQL requires. It is
            ' validated even when no parameters are given, in which case the whole table comes
            ' back sorted.
            strSQL &= " ORDER BY " & ValidateOrderBy(strOrderBy)

            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    dtReturn = New clsDtPOH_ReqBatch
                    daTemp.Fill(dtReturn)
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataTable: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Table-returning form of the pattern search, where String values use LIKE and all other
    ''' values use equality. Callers must add their own '%' or '_' to a value; "AB" alone matches
    ''' only the exact text "AB".
    ''' </summary>
    Friend Shared Overloads Function GetDataTableLike(ByVal scConnection As SqlConnection, _
                                            ByVal ParamArray aspParams() As SqlParameter) _
                                            As clsDtPOH_ReqBatch

        Dim dtReturn As clsDtPOH_ReqBatch

        Try

            Dim aryWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            ' Build SELECT query
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The choice follows the runtime type of Value, not SqlDbType, so a parameter
                ' typed as NVarChar whose Value is DBNull still gets '='.
                If TypeOf spParam.Value Is String Then
                    aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If aryWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")
            End If

            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    dtReturn = New clsDtPOH_ReqBatch
                    daTemp.Fill(dtReturn)
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataTable: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Pattern search like GetDataTableLike, with the result sorted by validated ORDER BY text.
    ''' </summary>
    Friend Shared Overloads Function GetDataTableLikeSort(ByVal strOrderBy As String, _
                                                ByVal scConnection As SqlConnection, _
                                                ByVal ParamArray aspParams() As SqlParameter) _
                                                As clsDtPOH_ReqBatch

        Dim dtReturn As clsDtPOH_ReqBatch

        Try

            Dim aryWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            ' Build SELECT query
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If aryWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")
            End If

            ' Appended after any WHERE clause. With no parameters, this becomes a sorted read of
            ' the full table.
            strSQL &= " ORDER BY " & ValidateOrderBy(strOrderBy)

            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    dtReturn = New clsDtPOH_ReqBatch
                    daTemp.Fill(dtReturn)
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataTable: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Table form of the ID lookup: a missing ID yields an empty table rather than Nothing, so
    ''' callers test the row count instead of testing for Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                        ByVal intID As Integer) _
                                        As clsDtPOH_ReqBatch

        Dim dtReturn As clsDtPOH_ReqBatch

        Try

            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch] WHERE [ID] = @ID"

            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                ' AddWithValue sends the ID as a typed parameter, so the SQL text stays constant
                ' across calls.
                cmdTemp.Parameters.AddWithValue("@ID", intID)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    dtReturn = New clsDtPOH_ReqBatch
                    daTemp.Fill(dtReturn)
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataTable: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Filters by ID and then sorts by validated ORDER BY text.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                            ByVal scConnection As SqlConnection, _
                                            ByVal intID As Integer) _
                                            As clsDtPOH_ReqBatch

        Dim dtReturn As clsDtPOH_ReqBatch

        Try

            ' ValidateOrderBy is called while the string is being built, so invalid sort text
            ' throws before any command or adapter exists.
            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch] WHERE [ID] = @ID ORDER BY " & ValidateOrderBy(strOrderBy)

            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddWithValue("@ID", intID)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    dtReturn = New clsDtPOH_ReqBatch
                    daTemp.Fill(dtReturn)
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataTable: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return dtReturn

    End Function

    ''' <summary>
    ''' Loads the whole table into a new typed dataset instead of a standalone table.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) _
                         As clsDsPOH_ReqBatch

        Dim dsReturn As clsDsPOH_ReqBatch

        Try

            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    dsReturn = New clsDsPOH_ReqBatch
                    ' Fill with a source-table name puts the rows into the dataset table named
                    ' "POH_ReqBatch". If the dataset has no table by that name, the adapter
                    ' creates one, so callers should read Tables("POH_ReqBatch").
                    daTemp.Fill(dsReturn, "POH_ReqBatch")
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataSet: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return dsReturn

    End Function

    ''' <summary>
    ''' Dataset form of the sorted full-table read, using the same ORDER BY validation as the table
    ''' methods.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                          ByVal scConnection As SqlConnection) _
                         As clsDsPOH_ReqBatch

        Dim dsReturn As clsDsPOH_ReqBatch

        Try

            ' The validated clause is concatenated as it stands, so any column name it uses must
            ' exist in POH_ReqBatch, or the server rejects the query and the catch wraps that
            ' error.
            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch] ORDER BY " & ValidateOrderBy(strOrderBy)

            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    dsReturn = New clsDsPOH_ReqBatch
                    daTemp.Fill(dsReturn, "POH_ReqBatch")
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataSet: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return dsReturn

    End Function


    ''' <summary>
    ''' Dataset form of the equality filter: each parameter name becomes a column tested with '=',
    ''' and the tests are joined with AND.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
                                      ByVal ParamArray aspParams() As SqlParameter) _
                                      As clsDsPOH_ReqBatch

        Dim dsReturn As clsDsPOH_ReqBatch

        Try

            Dim aryWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [LastUpdated], [Code], [Name], [Inactive] FROM [POH_ReqBatch]"

            ' Build SELECT query
            For Each spParam As SqlParameter In aspParams
                ' The same '@' precondition as the other filtered methods; the exception thrown
                ' here is itself wrapped by the catch below.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                aryWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If aryWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(aryWhere.ToArray, " AND ")
            End If

            Using cmdTemp As New SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                ' The caller's parameter objects are reused directly, so their values are read
                ' when Fill runs, not when this method is called.
                cmdTemp.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    dsReturn = New clsDsPOH_ReqBatch
                    daTemp.Fill(dsReturn, "POH_ReqBatch")
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqBatch.GetDataSet: Error retrieving data from table ""POH_ReqBatch"": " & ex.Message, ex)
        End Try

        Return dsReturn

    End Function


End Class
