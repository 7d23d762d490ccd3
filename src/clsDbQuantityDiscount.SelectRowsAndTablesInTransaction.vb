' Reads rows from the QuantityDiscount table over a connection and transaction that the caller
' supplies, returning either the first matching row as a clsDrQuantityDiscount or every match as a
' clsDtQuantityDiscount. Every method selects the same fixed column list. Some then add a WHERE
' clause built from the names of the SqlParameter objects passed in, using equality, or LIKE for
' string values in the Like variants. The Sort variants then add an ORDER BY clause that must
' first pass a regular-expression check. Results are filled through a SqlDataAdapter with a
' 15-second command timeout. These methods never commit, roll back or dispose the caller's
' connection or transaction, and any failure other than ThreadAbortException is rethrown as an
' ApplicationException with the original kept as the inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbQuantityDiscount

#Region "Public GetDataRow() Methods"

#Region "GetDataRow - No Parameters"

    ''' <summary>
    ''' Reads the whole table and keeps only the first row, returning Nothing when the table is
    ''' empty. The query has no ORDER BY, so SQL Server gives no guarantee which row comes first
    ''' when there are several.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrQuantityDiscount

        ' Stays Nothing unless a row is found, so an empty result reaches the Return as Nothing
        ' rather than raising an error.
        Dim drQuantityDiscount As clsDrQuantityDiscount = Nothing

        Try

            Dim strQuery As String = _
             "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2]," & _
             " [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4]," & _
             " [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B]," & _
             " [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3]," & _
             " [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B]," & _
             " [PercentOffPrice4C]" & _
             " FROM [QuantityDiscount]"

            Using cmdToExecute As New SqlCommand(strQuery, scConnection, stTransaction)
                ' Fifteen seconds, replacing the SqlCommand default of thirty; a slower query
                ' throws and is wrapped by the catch below.
                cmdToExecute.CommandTimeout = 15

                Using daToExecute As New SqlDataAdapter(cmdToExecute)
                    ' Disposing the typed table at End Using does not remove its rows, so the row
                    ' handed back still reads its values afterwards.
                    Using dt As New clsDtQuantityDiscount
                        daToExecute.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            ' The cast relies on the typed table creating clsDrQuantityDiscount
                            ' rows; any cast failure would surface as the wrapped
                            ' ApplicationException below.
                            drQuantityDiscount = DirectCast(dt.Rows(0), clsDrQuantityDiscount)
                        End If
                    End Using
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' Rethrown as-is so a thread abort keeps its own type instead of being disguised as an
            ' ApplicationException by the general catch.
            Throw

        Catch ex As Exception
            ' The prefix names the method family and table. The inner exception keeps the original
            ' SqlException or other error for callers that need details such as the SQL error
            ' number.
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataRow: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)

        End Try

        Return drQuantityDiscount

    End Function

#End Region

#Region "GetDataRow - With Parameters"

    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrQuantityDiscount

        Dim drQuantityDiscount As clsDrQuantityDiscount = Nothing

        Try

            Dim lstWhere As New List(Of String)
            Dim strQuery As String = _
             "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2]," & _
             " [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4]," & _
             " [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B]," & _
             " [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3]," & _
             " [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B]," & _
             " [PercentOffPrice4C]" & _
             " FROM [QuantityDiscount]"

            For Each sp As SqlParameter In aspParams
                ' The leading @ is required because the same name serves as the SQL placeholder;
                ' without it the text after = would be read as a column name rather than a
                ' parameter.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Trim removes the @ from both ends, so "@Quantity1" yields "[Quantity1] =
                ' @Quantity1". A parameter whose Value is DBNull compares with = NULL, which
                ' matches no rows in SQL.
                lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

            ' Only added when at least one parameter was given, so a call with no parameters
            ' produces valid SQL with no WHERE.
            If lstWhere.Count > 0 Then strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdToExecute As New SqlCommand(strQuery, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                ' The caller's own parameter objects are attached, so their names must stay
                ' exactly as used when the WHERE text was built above.
                cmdToExecute.Parameters.AddRange(aspParams)

                Using daToExecute As New SqlDataAdapter(cmdToExecute)
                    Using dt As New clsDtQuantityDiscount
                        daToExecute.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            drQuantityDiscount = DirectCast(dt.Rows(0), clsDrQuantityDiscount)
                        End If
                    End Using
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataRow: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)

        End Try

        Return drQuantityDiscount

    End Function

#End Region

#Region "GetDataRowLike - With Parameters"

    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrQuantityDiscount

        Dim drQuantityDiscount As clsDrQuantityDiscount = Nothing

        Try

            Dim lstWhere As New List(Of String)
            Dim strQuery As String = _
             "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2]," & _
             " [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4]," & _
             " [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B]," & _
             " [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3]," & _
             " [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B]," & _
             " [PercentOffPrice4C]" & _
             " FROM [QuantityDiscount]"

            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' The choice depends on the runtime type of Value, not on the parameter's
                ' SqlDbType. A Nothing or DBNull value is not a String and falls through to
                ' equality.
                If TypeOf sp.Value Is String Then
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdToExecute As New SqlCommand(strQuery, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)

                Using daToExecute As New SqlDataAdapter(cmdToExecute)
                    Using dt As New clsDtQuantityDiscount
                        daToExecute.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            drQuantityDiscount = DirectCast(dt.Rows(0), clsDrQuantityDiscount)
                        End If
                    End Using
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataRow: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)

        End Try

        Return drQuantityDiscount

    End Function

#End Region

#Region "GetDataRow - With Primary Key"

    ''' <summary>
    ''' Looks up by the ID column and returns the first row found, or Nothing when no row has that
    ''' ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrQuantityDiscount

        Dim drQuantityDiscount As clsDrQuantityDiscount = Nothing

        Try

            Dim strQuery As String = _
             "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2]," & _
             " [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4]," & _
             " [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B]," & _
             " [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3]," & _
             " [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B]," & _
             " [PercentOffPrice4C]" & _
             " FROM [QuantityDiscount]" & _
             " WHERE [ID] = @ID"

            Using cmdToExecute As New SqlCommand(strQuery, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                ' AddWithValue infers an Int parameter from the Integer argument; the name must
                ' match the @ID placeholder in the query text.
                cmdToExecute.Parameters.AddWithValue("@ID", intID)

                Using daToExecute As New SqlDataAdapter(cmdToExecute)
                    Using dt As New clsDtQuantityDiscount
                        daToExecute.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            drQuantityDiscount = DirectCast(dt.Rows(0), clsDrQuantityDiscount)
                        End If
                    End Using
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataRow: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)

        End Try

        Return drQuantityDiscount

    End Function

#End Region

#End Region

#Region "Public GetDataTable() Methods"

#Region "GetDataTable - No Parameters"

    ''' <summary>
    ''' Returns every row of the table in a new typed table. On success the result is never Nothing;
    ''' an empty table comes back with zero rows.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtQuantityDiscount

        Dim dtQuantityDiscount As clsDtQuantityDiscount = Nothing

        Try

            Dim strQuery As String = _
             "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2]," & _
             " [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4]," & _
             " [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B]," & _
             " [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3]," & _
             " [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B]," & _
             " [PercentOffPrice4C]" & _
             " FROM [QuantityDiscount]"

            Using cmdToExecute As New SqlCommand(strQuery, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15

                Using daToExecute As New SqlDataAdapter(cmdToExecute)
                    ' Created here and not disposed, so ownership passes to the caller. It is only
                    ' assigned once the adapter exists, so a failure before this point ends in the
                    ' wrapped exception rather than a partial table.
                    dtQuantityDiscount = New clsDtQuantityDiscount
                    daToExecute.Fill(dtQuantityDiscount)
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataTable: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)

        End Try

        Return dtQuantityDiscount

    End Function

#End Region

#Region "GetDataTableSort - No Parameters"

    ''' <summary>
    ''' Returns all rows ordered by the caller's ORDER BY text. That text is concatenated into the
    ''' SQL rather than passed as a parameter, so it is checked against a pattern first.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtQuantityDiscount

        Dim dtQuantityDiscount As clsDtQuantityDiscount = Nothing

        Try

            ' The pattern is case-insensitive and accepts a comma-separated list of column names,
            ' bare or in brackets, optionally dotted, each optionally followed by ASC or DESC.
            ' Brackets may hold letters, digits, underscore and spaces. "[Quantity1] DESC, ID"
            ' passes. "Price1 + 1" fails because + is not allowed, and so does anything with a
            ' semicolon or quote. Empty or whitespace-only text also matches.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

            Dim strQuery As String = _
             "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2]," & _
             " [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4]," & _
             " [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B]," & _
             " [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3]," & _
             " [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B]," & _
             " [PercentOffPrice4C]" & _
             " FROM [QuantityDiscount]"
            ' Nothing, empty or whitespace-only text skips the ORDER BY, so the call then behaves
            ' like the unsorted GetDataTable.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strQuery &= " ORDER BY " & strOrderBy

            Using cmdToExecute As New SqlCommand(strQuery, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15

                Using daToExecute As New SqlDataAdapter(cmdToExecute)
                    dtQuantityDiscount = New clsDtQuantityDiscount
                    daToExecute.Fill(dtQuantityDiscount)
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataTable: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)

        End Try

        ' Nothing is returned only if no exception occurred and the table was never created, which
        ' the flow above does not allow. A normal return always carries a table.
        Return dtQuantityDiscount

    End Function

#End Region

#Region "GetDataTable - With Parameters"

    ''' <summary>
    ''' Same equality filter as the parameterised GetDataRow, but returns every matching row instead
    ''' of the first. An empty parameter array returns the whole table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtQuantityDiscount

        Dim dtQuantityDiscount As clsDtQuantityDiscount = Nothing

        Try

            Dim lstWhere As New List(Of String)
            Dim strQuery As String = _
             "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2]," & _
             " [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4]," & _
             " [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B]," & _
             " [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3]," & _
             " [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B]," & _
             " [PercentOffPrice4C]" & _
             " FROM [QuantityDiscount]"

            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Each parameter name maps to one column, so two parameters with the same name
                ' would give a duplicated condition and a duplicate parameter in the command.
                lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

            If lstWhere.Count > 0 Then strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdToExecute As New SqlCommand(strQuery, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)

                Using daToExecute As New SqlDataAdapter(cmdToExecute)
                    dtQuantityDiscount = New clsDtQuantityDiscount
                    daToExecute.Fill(dtQuantityDiscount)
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataTable: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)

        End Try

        Return dtQuantityDiscount

    End Function

#End Region

#Region "GetDataTableSort - With Parameters"

    ''' <summary>
    ''' Combines the equality filter with a checked sort. The WHERE clause is built first and the
    ''' ORDER BY appended after it, which is the order SQL requires.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtQuantityDiscount

        Dim dtQuantityDiscount As clsDtQuantityDiscount = Nothing

        Try

            Dim lstWhere As New List(Of String)
            Dim strQuery As String = _
             "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2]," & _
             " [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4]," & _
             " [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B]," & _
             " [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3]," & _
             " [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B]," & _
             " [PercentOffPrice4C]" & _
             " FROM [QuantityDiscount]"

            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

            If lstWhere.Count > 0 Then strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Checked after the parameter loop, so a bad parameter name is reported before a bad
            ' sort expression. Both errors are thrown before any command is created.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)

            ' For example, strOrderBy "Quantity1 DESC" with @Type = 1 gives ... WHERE [Type] =
            ' @Type ORDER BY Quantity1 DESC.
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strQuery &= " ORDER BY " & strOrderBy

            Using cmdToExecute As New SqlCommand(strQuery, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)

                Using daToExecute As New SqlDataAdapter(cmdToExecute)
                    dtQuantityDiscount = New clsDtQuantityDiscount
                    daToExecute.Fill(dtQuantityDiscount)
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataTable: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)

        End Try

        Return dtQuantityDiscount

    End Function

#End Region

#Region "GetDataTableLike - With Parameters"

    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtQuantityDiscount

        Dim dtQuantityDiscount As clsDtQuantityDiscount = Nothing

        Try

            Dim lstWhere As New List(Of String)
            Dim strQuery As String = _
             "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2]," & _
             " [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4]," & _
             " [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B]," & _
             " [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3]," & _
             " [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B]," & _
             " [PercentOffPrice4C]" & _
             " FROM [QuantityDiscount]"

            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' A string value of "Bulk" without wildcards still goes through LIKE and then
                ' behaves like equality. Any % or _ in the value acts as a wildcard, not literal
                ' text.
                If TypeOf sp.Value Is String Then
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then strQuery &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdToExecute As New SqlCommand(strQuery, scConnection, stTransaction)
                cmdToExecute.CommandTimeout = 15
                cmdToExecute.Parameters.AddRange(aspParams)

                Using daToExecute As New SqlDataAdapter(cmdToExecute)
                    dtQuantityDiscount = New clsDtQuantityDiscount
                    daToExecute.Fill(dtQuantityDiscount)
                End Using
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Uses the same message prefix as the other table methods, so the text alone does not
            ' show which variant failed; the inner exception keeps the original error.
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataTable: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)

        End Try

        Return dtQuantityDiscount

    End Function

#End Region

#End Region

End Class
