' Reads rows of the RR_LoginAlias table through a caller-supplied SqlConnection and returns them
' either in a clsDtRR_LoginAlias table or in a clsDsRR_LoginAlias set filled under the table name
' RR_LoginAlias. The ParamArray overloads turn each SqlParameter into a WHERE condition on the
' column named by that parameter and join the conditions with AND. The Like variants use LIKE for
' string values, and the Sort variants append the caller's ORDER BY text unchanged. Other
' overloads filter on the Type, ID and SID columns or read the whole table. Every method keeps no
' state, sets a 15-second command timeout, lets ThreadAbortException pass unchanged and wraps any
' other failure in an ApplicationException that carries the original as its inner exception.
Partial Friend NotInheritable Class clsDbRR_LoginAlias

#Region "Public Methods - GetDataTable"

    ''' <summary>
    ''' Get RR_LoginAlias records as a DataTypeTable.
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="aspParams"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Exceptions:
    ''' ApplicationException
    ''' </remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRR_LoginAlias

        ' The filter is built from the parameters themselves: each column name is the parameter
        ' name with its '@' removed, and the parameter is then attached to the command, so its
        ' value is sent apart from the SQL text. With no parameters the query has no WHERE clause
        ' and returns every row.
        Try
            ' Collects one condition per parameter, in the order the caller passed them, so they
            ' can be joined with AND below.
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [Type], [ID], [SID], [LoginID] " & _
             "FROM [RR_LoginAlias]"

            For Each sp As SqlClient.SqlParameter In aspParams
                ' Names must start with '@' because the same name serves both as the placeholder
                ' in the SQL and, once trimmed, as the column name. This exception is raised
                ' inside the Try, so the caller receives it wrapped by the general handler below,
                ' with this text inside the outer message.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Trim removes '@' from both ends, so '@SID' gives the condition '[SID] = @SID'.
                ' The brackets quote the column name but do not check that such a column exists;
                ' an unknown name fails only when the query runs.
                astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If astrWhere.Count > 0 Then
                ' Example: parameters @Type and @ID produce ' WHERE [Type] = @Type AND [ID] =
                ' @ID', so a row must match every parameter to be returned.
                strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If

            ' The Using blocks dispose the command and the adapter on every path, including the
            ' Return inside them; the connection belongs to the caller and is not disposed here.
            Using cmdGet As New SqlClient.SqlCommand(strSQL, scConnection)
                ' The timeout is in seconds; a query that runs longer raises an error that the
                ' handler below wraps.
                cmdGet.CommandTimeout = 15
                ' The caller's SqlParameter objects are added to this command's collection and
                ' supply the values for the placeholders written into the WHERE clause.
                cmdGet.Parameters.AddRange(aspParams)
                Using daGet As New SqlClient.SqlDataAdapter(cmdGet)
                    ' A new table is created on each call, so repeated calls never add rows to an
                    ' earlier result.
                    Dim dtRR_LoginAlias As New clsDtRR_LoginAlias
                    ' Fill opens the connection if it is closed and closes it again afterwards; a
                    ' connection that is already open stays open. When no row matches, the table
                    ' is returned empty rather than as Nothing.
                    daGet.Fill(dtRR_LoginAlias)
                    Return dtRR_LoginAlias
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Rethrown as is, so a thread abort is not turned into an ApplicationException by the
            ' general handler below.
            Throw
        Catch ex As Exception
            ' Any other failure, including database errors and the parameter-name check above, is
            ' wrapped with the original as InnerException, so callers need to handle only
            ' ApplicationException.
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataTable: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Uses the same equality filter as the ParamArray GetDataTable, with strOrderBy appended after
    ''' the WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRR_LoginAlias

        Try
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [Type], [ID], [SID], [LoginID] " & _
             "FROM [RR_LoginAlias]"

            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If astrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If
            ' strOrderBy is inserted verbatim, so it must be a valid ORDER BY expression such as
            ' '[LoginID] DESC'. An empty string leaves ' ORDER BY ' with nothing after it, the
            ' query fails, and the failure is reported as an ApplicationException.
            strSQL &= " ORDER BY " & strOrderBy

            Using cmdGet As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdGet.CommandTimeout = 15
                cmdGet.Parameters.AddRange(aspParams)
                Using daGet As New SqlClient.SqlDataAdapter(cmdGet)
                    Dim dtRR_LoginAlias As New clsDtRR_LoginAlias
                    daGet.Fill(dtRR_LoginAlias)
                    Return dtRR_LoginAlias

                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataTable: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Works like the ParamArray GetDataTable, except that a parameter whose value is a String is
    ''' matched with LIKE, so any wildcards the caller puts in the value take effect.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRR_LoginAlias

        Try
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [Type], [ID], [SID], [LoginID] " & _
             "FROM [RR_LoginAlias]"

            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' The choice depends on the runtime type of Value, not on SqlDbType. A String
                ' value 'ab%' on @LoginID gives '[LoginID] LIKE @LoginID' and matches every
                ' LoginID starting with 'ab'. An Int32 value on @ID still gives '[ID] = @ID'. A
                ' string with no wildcard behaves like equality, and a DBNull value is not a
                ' String, so it gets '='.
                If TypeOf sp.Value Is String Then
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If astrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If

            Using cmdGet As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdGet.CommandTimeout = 15
                cmdGet.Parameters.AddRange(aspParams)
                Using daGet As New SqlClient.SqlDataAdapter(cmdGet)
                    Dim dtRR_LoginAlias As New clsDtRR_LoginAlias
                    daGet.Fill(dtRR_LoginAlias)
                    Return dtRR_LoginAlias
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataTable: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Combines the LIKE rule of GetDataTableLike with the ORDER BY text appended by
    ''' GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtRR_LoginAlias

        Try
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [Type], [ID], [SID], [LoginID] " & _
             "FROM [RR_LoginAlias]"

            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If TypeOf sp.Value Is String Then
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If astrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If
            ' Appended after the WHERE clause because SQL requires ORDER BY to come last. The text
            ' is used verbatim, as in the other Sort variants.
            strSQL &= " ORDER BY " & strOrderBy

            Using cmdGet As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdGet.CommandTimeout = 15
                cmdGet.Parameters.AddRange(aspParams)
                Using daGet As New SqlClient.SqlDataAdapter(cmdGet)
                    Dim dtRR_LoginAlias As New clsDtRR_LoginAlias
                    daGet.Fill(dtRR_LoginAlias)
                    Return dtRR_LoginAlias
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataTable: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try

    End Function


#End Region

#Region "Public Methods - GetDataTable by PK field(s)"

    ''' <summary>
    ''' Get a specific RR_LoginAlias record given its PK/ID (ID), as a DataTable.<br></br>
    ''' If the record cannot be found, an empty DataTable is returned.
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="bytType"></param>
    ''' <param name="intID"></param>
    ''' <param name="strSID"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Exceptions:
    ''' ApplicationException
    ''' </remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal bytType As Byte, ByVal intID As Int32, ByVal strSID As String) As clsDtRR_LoginAlias

        ' Looks up rows by the Type, ID and SID columns, and all three must match. Unlike the
        ' ParamArray overloads, the SQL here is fixed and only the three values vary. When nothing
        ' matches, the returned table is empty.
        Try
            '
            '   Build SQL statement.
            '
            Dim strSQL As String = "SELECT [Type], [ID], [SID], [LoginID] " & _
              "FROM [RR_LoginAlias] " & _
              "WHERE [Type] = @Type " & _
              "AND [ID] = @ID " & _
              "AND [SID] = @SID"

            Using cmdGet As New SqlClient.SqlCommand(strSQL, scConnection)

                cmdGet.CommandTimeout = 15

                '   Add parameters.
                cmdGet.Parameters.AddWithValue("@Type", bytType)
                ' AddWithValue infers each SQL type from the .NET type of the argument: Byte maps
                ' to tinyint, Int32 to int and String to nvarchar.
                cmdGet.Parameters.AddWithValue("@ID", intID)
                cmdGet.Parameters.AddWithValue("@SID", strSID)

                Using daGet As New SqlClient.SqlDataAdapter(cmdGet)

                    '
                    '   Fill DataTable and return to caller.
                    '
                    Dim dtRR_LoginAlias As New clsDtRR_LoginAlias
                    daGet.Fill(dtRR_LoginAlias)
                    Return dtRR_LoginAlias

                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataTable: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a DataTable of RecRR_LoginAlias record.
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="bytType"></param>
    ''' <param name="intID"></param>
    ''' <param name="strSID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal bytType As Byte, ByVal intID As Int32, ByVal strSID As String) As clsDtRR_LoginAlias

        ' Performs the same three-column lookup as the GetDataTable overload above, with
        ' strOrderBy appended verbatim after the key conditions.
        Try
            '
            '   Build SQL statement.
            '
            Dim strSQL As String = "SELECT [Type], [ID], [SID], [LoginID] " & _
              "FROM [RR_LoginAlias] " & _
              "WHERE [Type] = @Type " & _
              "AND [ID] = @ID " & _
              "AND [SID] = @SID " & _
              "ORDER BY " & strOrderBy

            Using cmdGet As New SqlClient.SqlCommand(strSQL, scConnection)

                cmdGet.CommandTimeout = 15

                '   Add parameters.
                cmdGet.Parameters.AddWithValue("@Type", bytType)
                cmdGet.Parameters.AddWithValue("@ID", intID)
                cmdGet.Parameters.AddWithValue("@SID", strSID)

                Using daGet As New SqlClient.SqlDataAdapter(cmdGet)

                    '
                    '   Fill DataTable and return to caller.
                    '
                    Dim dtRR_LoginAlias As New clsDtRR_LoginAlias
                    daGet.Fill(dtRR_LoginAlias)
                    Return dtRR_LoginAlias

                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataTable: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "Public Methods - GetDataSet"

    ''' <summary>
    ''' Get all records from table RR_LoginAlias. No Where or Order By clauses.
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Exceptions:
    ''' ApplicationException
    ''' </remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsRR_LoginAlias

        ' Reads the whole table with no filter and no ordering, so the row order is whatever the
        ' server returns.
        Try
            '
            '   Build SQL statement.
            '
            Dim strSQL As String = "SELECT [Type], [ID], [SID], [LoginID] " & _
              "FROM [RR_LoginAlias]"

            Using cmdGet As New SqlClient.SqlCommand(strSQL, scConnection)

                cmdGet.CommandTimeout = 15

                Using daGet As New SqlClient.SqlDataAdapter(cmdGet)

                    '
                    '   Fill DataSet and return to caller.
                    '
                    Dim dsRR_LoginAlias As New clsDsRR_LoginAlias
                    ' Filling under the name RR_LoginAlias puts the rows into the data set's table
                    ' of that name; Fill creates that table if the set does not already have it.
                    daGet.Fill(dsRR_LoginAlias, "RR_LoginAlias")
                    Return dsRR_LoginAlias

                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataSet: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a DataSet of RR_LoginAlias records in a given order.
    ''' </summary>
    ''' <param name="strOrderBy"></param>
    ''' <param name="scConnection"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDsRR_LoginAlias

        ' Reads the whole table ordered by strOrderBy, which is inserted unchanged into the SQL
        ' text.
        Try
            '
            '   Build SQL statement.
            '
            Dim strSQL As String = "SELECT [Type], [ID], [SID], [LoginID] " & _
              "FROM [RR_LoginAlias] " & _
              "ORDER BY " & strOrderBy

            Using cmdGet As New SqlClient.SqlCommand(strSQL, scConnection)

                cmdGet.CommandTimeout = 15

                Using daGet As New SqlClient.SqlDataAdapter(cmdGet)

                    '
                    '   Fill DataSet and return to caller.
                    '
                    Dim dsRR_LoginAlias As New clsDsRR_LoginAlias
                    daGet.Fill(dsRR_LoginAlias, "RR_LoginAlias")
                    Return dsRR_LoginAlias

                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataSet: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' DataSet counterpart of the ParamArray GetDataTable. It builds the same equality WHERE clause
    ''' from the parameter names, but the rows go into a clsDsRR_LoginAlias under the table name
    ''' RR_LoginAlias.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRR_LoginAlias

        Try
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [Type], [ID], [SID], [LoginID] " & _
             "FROM [RR_LoginAlias]"

            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If astrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If

            Using cmdGet As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdGet.CommandTimeout = 15
                cmdGet.Parameters.AddRange(aspParams)
                Using daGet As New SqlClient.SqlDataAdapter(cmdGet)
                    Dim dsRR_LoginAlias As New clsDsRR_LoginAlias
                    ' As in the parameterless overload, the name passed to Fill decides which
                    ' table of the set receives the rows.
                    daGet.Fill(dsRR_LoginAlias, "RR_LoginAlias")
                    Return dsRR_LoginAlias
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataSet: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Adds the caller's ORDER BY text to the GetDataSet filter; with no parameters it builds the
    ''' same SQL as the parameterless GetDataSetSort.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRR_LoginAlias

        Try
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [Type], [ID], [SID], [LoginID] " & _
             "FROM [RR_LoginAlias]"

            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If astrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If
            strSQL &= " ORDER BY " & strOrderBy

            Using cmdGet As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdGet.CommandTimeout = 15
                cmdGet.Parameters.AddRange(aspParams)
                Using daGet As New SqlClient.SqlDataAdapter(cmdGet)
                    Dim dsRR_LoginAlias As New clsDsRR_LoginAlias
                    daGet.Fill(dsRR_LoginAlias, "RR_LoginAlias")
                    Return dsRR_LoginAlias
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataSet: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' DataSet counterpart of GetDataTableLike: String values are compared with LIKE and all other
    ''' values with '='.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRR_LoginAlias

        Try
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [Type], [ID], [SID], [LoginID] " & _
             "FROM [RR_LoginAlias]"

            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Example: '@Type' with a Byte value and '@SID' with the String value 'x%' give '
                ' WHERE [Type] = @Type AND [SID] LIKE @SID'.
                If TypeOf sp.Value Is String Then
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If astrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If

            Using cmdGet As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdGet.CommandTimeout = 15
                cmdGet.Parameters.AddRange(aspParams)
                Using daGet As New SqlClient.SqlDataAdapter(cmdGet)
                    Dim dsRR_LoginAlias As New clsDsRR_LoginAlias
                    daGet.Fill(dsRR_LoginAlias, "RR_LoginAlias")
                    Return dsRR_LoginAlias
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataSet: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' DataSet counterpart of GetDataTableLikeSort: LIKE for String values and equality for all
    ''' others, followed by the caller's ORDER BY text.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsRR_LoginAlias

        Try
            Dim astrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [Type], [ID], [SID], [LoginID] " & _
             "FROM [RR_LoginAlias]"

            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If TypeOf sp.Value Is String Then
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If astrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If
            ' Added after the WHERE clause because ORDER BY must close the statement; with no
            ' parameters only this clause follows the FROM.
            strSQL &= " ORDER BY " & strOrderBy

            Using cmdGet As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdGet.CommandTimeout = 15
                cmdGet.Parameters.AddRange(aspParams)
                Using daGet As New SqlClient.SqlDataAdapter(cmdGet)
                    Dim dsRR_LoginAlias As New clsDsRR_LoginAlias
                    daGet.Fill(dsRR_LoginAlias, "RR_LoginAlias")
                    Return dsRR_LoginAlias
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRR_LoginAlias.GetDataSet: Error retrieving data from table ""RR_LoginAlias"": " & ex.Message, ex)
        End Try

    End Function

#End Region

End Class
