' Reads rows of the Category table through ADO.NET. Each query method runs one SELECT of the same
' six columns and returns the result as a clsDsCategory data set, a clsDtCategory table or a
' single clsDrCategory row. Filtered variants turn each SqlParameter's name, minus its '@', into a
' column condition joined with AND: the Like variants use LIKE for string values, and the others
' use = throughout. The parameters are then attached to the command, so their values are sent
' separately from the SQL text. Sort variants append an ORDER BY clause only after CheckOrderBy
' has matched it against a column-list pattern. Every query method wraps failures in an
' ApplicationException but lets ThreadAbortException through unchanged, and the methods taking a
' SqlTransaction enlist their command in it.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Partial Friend NotInheritable Class clsDbCategory

#Region " Methods "

    ''' <summary>
    ''' Checks that a sort expression only holds column names, each optionally followed by ASC or DESC.
    ''' </summary>
    ''' <param name="strOrderBy">Database field name(s) to sort by.</param>
    ''' <returns>The unchanged sort expression.</returns>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' One sort term is a bracketed name such as [Order Date] or a run of word characters. It
        ' may be dotted into parts, as in [Category].[Name], and then followed by whitespace and
        ' ASC or DESC. A bracketed part may hold anything except a closing bracket.
        Const strColumn As String = "(\[[^\]]+\]|\w+)(\.(\[[^\]]+\]|\w+))*(\s+(ASC|DESC))?"

        ' The full pattern demands one term followed by any number of comma-separated terms,
        ' anchored at both ends with only whitespace around. Traced: "Name DESC, [ID]" passes;
        ' "Name;" fails on the semicolon; an empty string fails because at least one term is
        ' required; and "name asc" passes because of IgnoreCase. A Nothing input is rejected
        ' before the regex runs.
        If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*" & strColumn & "(\s*,\s*" & strColumn & ")*\s*$", RegexOptions.IgnoreCase) Then
            ' In the query methods this is raised inside their Try, so callers receive it as the
            ' inner exception of the method's own ApplicationException. With Nothing input the
            ' message ends right after the colon, since & treats Nothing as an empty string.
            Throw New ApplicationException("Invalid sort order: " & strOrderBy)
        End If

        ' The text comes back unmodified, surrounding whitespace included, so callers concatenate
        ' the call result straight into the command.
        Return strOrderBy
    End Function

    ''' <summary>
    ''' Returns the same data as GetDataSet, but the Where condition is built dynamically, allowing LIKE to be used for string columns.
    ''' </summary>
    ''' <param name="strOrderBy">Database field name to sort by.</param>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="aspParams">Array of SqlParameter to be used in the Where condition.</param>
    ''' <returns>A DataSet object.</returns>
    ''' <remarks>
    ''' Strings to be LIKE'd must end with %: <c>
    ''' SqlParameter.Value = "Some Name%"
    ''' </c>
    ''' </remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsCategory
        Try
            ' Collects one condition per parameter, in the order the parameters were passed.
            Dim astrWhere As New List(Of String)

            Dim strCommand As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category]"

            For Each oParam As SqlParameter In aspParams

                ' The '@' prefix is required because the same name serves both as the placeholder
                ' and, once trimmed, as the column name. The check runs before any SQL is sent.
                If Not oParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                End If

                ' The choice follows the runtime type of Value, not SqlDbType. A String value
                ' gives LIKE, so any % or _ it contains acts as a wildcard, while an Integer such
                ' as 5, Nothing or DBNull gives =. Example: @Name = "Bev%" yields [Name] LIKE
                ' @Name.
                If TypeOf oParam.Value Is String Then
                    ' Trim removes '@' from both ends, so @DepartmentID becomes [DepartmentID].
                    astrWhere.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
                Else
                    astrWhere.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
                End If
            Next


            ' With no parameters no WHERE is added, and every row of the table is selected.
            If astrWhere.Count > 0 Then
                ' Example: parameters @Name = "A%" and @DepartmentID = 3 give WHERE [Name] LIKE
                ' @Name AND [DepartmentID] = @DepartmentID.
                strCommand &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If

            ' The sort clause goes last, after WHERE, as SQL requires. A rejected expression stops
            ' the method before any command is created.
            strCommand &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cmdTemp As New SqlCommand(strCommand, scConnection)
                ' After fifteen seconds the command fails with a timeout error, which the generic
                ' catch then wraps.
                cmdTemp.CommandTimeout = 15
                ' The caller's own parameter objects are added here, supplying values for the
                ' placeholders already written into the WHERE text.
                cmdTemp.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dsReturn As New clsDsCategory

                    ' Fill opens the connection if it is closed and closes it again afterwards; an
                    ' already open connection stays open. Rows go into the data set's table named
                    ' Category.
                    daTemp.Fill(dsReturn, "Category")

                    Return dsReturn
                End Using
            End Using
        Catch exc As System.Threading.ThreadAbortException
            ' ThreadAbortException is rethrown as it is rather than wrapped, so abort handling
            ' higher up still sees its own type. The runtime would raise it again at the end of
            ' the catch in any case.
            Throw
        Catch exc As Exception
            ' Every other failure, including the '@' and sort-order checks above, becomes an
            ' ApplicationException that carries the original as InnerException.
            Throw New ApplicationException("clsDbCategory.GetDataSet: Error retrieving data from table ""Category"": " & exc.Message, exc)
        End Try
    End Function

    ''' <summary>
    ''' Returns the same data as GetRecord.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="intID">[Category].[ID] field value.</param>
    ''' <returns>A DataSet object.</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsCategory
        Try
            Dim strCommand As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category] WHERE [ID] = @ID"

            Using cmdTemp As New SqlCommand(strCommand, scConnection)
                cmdTemp.CommandTimeout = 15

                ' AddWithValue infers the type from the Integer argument, so @ID is sent as an
                ' int.
                cmdTemp.Parameters.AddWithValue("@ID", intID)

                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dsReturn As New clsDsCategory

                    ' When no row has the given ID, the method still returns a data set; it simply
                    ' holds no Category rows.
                    daTemp.Fill(dsReturn, "Category")

                    Return dsReturn
                End Using
            End Using
        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCategory.GetDataSet: Error retrieving data from table ""Category"": " & exc.Message, exc)
        End Try
    End Function

    ''' <summary>
    ''' Returns the same data as GetRecordSort.
    ''' </summary>
    ''' <param name="strOrderBy">Database field name to sort by.</param>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="intID">[Category].[ID] field value.</param>
    ''' <returns>A DataSet object.</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsCategory
        Try
            ' ORDER BY follows the ID filter. CheckOrderBy runs while the string is being built,
            ' so an invalid sort expression fails before the command exists.
            Dim strCommand As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category] WHERE [ID] = @ID ORDER BY " & CheckOrderBy(strOrderBy)

            Using cmdTemp As New SqlCommand(strCommand, scConnection)
                cmdTemp.CommandTimeout = 15

                cmdTemp.Parameters.AddWithValue("@ID", intID)

                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dsReturn As New clsDsCategory

                    daTemp.Fill(dsReturn, "Category")

                    Return dsReturn
                End Using
            End Using
        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCategory.GetDataSet: Error retrieving data from table ""Category"": " & exc.Message, exc)
        End Try
    End Function

    ''' <summary>
    ''' Runs the same ID query as GetDataSet and likewise returns a data set; its error message
    ''' names GetRecord.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsCategory
        Try
            Dim strCommand As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category] WHERE [ID] = @ID"

            Using cmdTemp As New SqlCommand(strCommand, scConnection)
                cmdTemp.CommandTimeout = 15

                cmdTemp.Parameters.AddWithValue("@ID", intID)

                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dsReturn As New clsDsCategory

                    daTemp.Fill(dsReturn, "Category")

                    Return dsReturn
                End Using
            End Using
        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCategory.GetRecord: Error retrieving data from table ""Category"": " & exc.Message, exc)
        End Try
    End Function

#Region " Unsorted "

    ''' <summary>
    ''' Exact-match counterpart of GetRecordLike: every parameter, string or not, becomes an =
    ''' condition. A value such as "Bev%" therefore matches only that literal text.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsCategory
        Try
            Dim astrWhere As New List(Of String)

            Dim strCommand As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category]"

            For Each oParam As SqlParameter In aspParams

                If Not oParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                End If

                astrWhere.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
            Next


            ' An empty parameter list returns the whole table.
            If astrWhere.Count > 0 Then
                strCommand &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If

            Using cmdTemp As New SqlCommand(strCommand, scConnection)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dsReturn As New clsDsCategory

                    daTemp.Fill(dsReturn, "Category")

                    Return dsReturn
                End Using
            End Using
        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCategory.GetRecord: Error retrieving data from table ""Category"": " & exc.Message, exc)
        End Try
    End Function

    ''' <summary>
    ''' Returns the same data as GetRecord, but the Where condition is built dynamically, allowing LIKE to be used for string columns.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="aspParams">Array of SqlParameter to be used in the Where condition.</param>
    ''' <returns>A DataSet object.</returns>
    ''' <remarks>
    ''' Strings to be LIKE'd must end with %: <c>
    ''' SqlParameter.Value = "Some Name%"
    ''' </c>
    ''' </remarks>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsCategory
        Try
            Dim astrWhere As New List(Of String)

            Dim strCommand As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category]"

            For Each oParam As SqlParameter In aspParams

                If Not oParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                End If

                ' Same LIKE-or-equals rule as GetDataSetLikeSort, but with no ORDER BY, so row
                ' order is left to the server.
                If TypeOf oParam.Value Is String Then
                    astrWhere.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
                Else
                    astrWhere.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
                End If
            Next


            If astrWhere.Count > 0 Then
                strCommand &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If

            Using cmdTemp As New SqlCommand(strCommand, scConnection)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dsReturn As New clsDsCategory

                    daTemp.Fill(dsReturn, "Category")

                    Return dsReturn
                End Using
            End Using
        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCategory.GetRecord: Error retrieving data from table ""Category"": " & exc.Message, exc)
        End Try
    End Function

    ''' <summary>
    ''' Returns only the first row of an unfiltered, unsorted read of the whole table, or Nothing
    ''' when the table is empty. Which row comes first is up to the server.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrCategory
        Dim drReturn As clsDrCategory = Nothing

        Try
            Dim strCommand As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category]"

            ' Passing the transaction enlists the command in it, because SqlCommand will not run
            ' on a connection with a pending local transaction unless that transaction is set.
            ' Nothing is accepted when no transaction is open.
            Using cmdTemp As New SqlCommand(strCommand, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15

                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Using dtTemp As New clsDtCategory
                        ' The whole result is read into memory even though only one row is kept.
                        daTemp.Fill(dtTemp)

                        If dtTemp.Rows.Count > 0 Then
                            ' The cast relies on the typed table building clsDrCategory rows. An
                            ' InvalidCastException here would be wrapped by the catch below.
                            drReturn = DirectCast(dtTemp.Rows(0), clsDrCategory)
                        End If
                    End Using
                End Using
            End Using
        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCategory.GetDataRow: Error retrieving data from table ""Category"": " & exc.Message, exc)
        End Try

        ' Reached only without an exception, so Nothing always means no rows, while errors surface
        ' as exceptions.
        Return drReturn
    End Function

    ''' <summary>
    ''' Filtered counterpart using = conditions only. When several rows match, the first one
    ''' delivered is returned and the rest are discarded.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrCategory
        Dim drReturn As clsDrCategory = Nothing

        Try
            Dim astrWhere As New List(Of String)

            Dim strCommand As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category]"

            For Each oParam As SqlParameter In aspParams

                If Not oParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                End If

                astrWhere.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
            Next


            If astrWhere.Count > 0 Then
                strCommand &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If

            Using cmdTemp As New SqlCommand(strCommand, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                ' Attached only after the text is complete; the WHERE placeholders and the
                ' collection share the same names.
                cmdTemp.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Using dtTemp As New clsDtCategory
                        daTemp.Fill(dtTemp)

                        If dtTemp.Rows.Count > 0 Then
                            drReturn = DirectCast(dtTemp.Rows(0), clsDrCategory)
                        End If
                    End Using
                End Using
            End Using
        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCategory.GetDataRow: Error retrieving data from table ""Category"": " & exc.Message, exc)
        End Try

        Return drReturn
    End Function

    ''' <summary>
    ''' Returns the same data as GetDataRow, but the Where condition is built dynamically, allowing LIKE to be used for string columns.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection</param>
    ''' <param name="stTransaction">SqlTransaction</param>
    ''' <param name="aspParams">Array of SqlParameter to be used in the Where condition.</param>
    ''' <returns>A DataRow object.</returns>
    ''' <remarks>
    ''' Strings to be LIKE'd must end with %: <c>
    ''' SqlParameter.Value = "Some Name%"
    ''' </c>
    ''' </remarks>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrCategory
        Dim drReturn As clsDrCategory = Nothing

        Try
            Dim astrWhere As New List(Of String)

            Dim strCommand As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category]"

            For Each oParam As SqlParameter In aspParams

                If Not oParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                End If

                ' A string parameter such as @Code = "12%" becomes [Code] LIKE @Code, so several
                ' rows may match and only the first is kept.
                If TypeOf oParam.Value Is String Then
                    astrWhere.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
                Else
                    astrWhere.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
                End If
            Next


            If astrWhere.Count > 0 Then
                strCommand &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If

            Using cmdTemp As New SqlCommand(strCommand, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Using dtTemp As New clsDtCategory
                        daTemp.Fill(dtTemp)

                        If dtTemp.Rows.Count > 0 Then
                            drReturn = DirectCast(dtTemp.Rows(0), clsDrCategory)
                        End If
                    End Using
                End Using
            End Using
        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCategory.GetDataRow: Error retrieving data from table ""Category"": " & exc.Message, exc)
        End Try

        Return drReturn
    End Function

#End Region 'Unsorted

    ''' <summary>
    ''' Looks up by ID through the given transaction, so inside an open transaction it sees rows
    ''' that transaction has written but not yet committed.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrCategory
        Dim drReturn As clsDrCategory = Nothing

        Try
            Dim strCommand As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category] WHERE [ID] = @ID"

            Using cmdTemp As New SqlCommand(strCommand, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15

                cmdTemp.Parameters.AddWithValue("@ID", intID)

                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Using dtTemp As New clsDtCategory
                        daTemp.Fill(dtTemp)

                        If dtTemp.Rows.Count > 0 Then
                            ' An ID that matches nothing leaves drReturn as Nothing.
                            drReturn = DirectCast(dtTemp.Rows(0), clsDrCategory)
                        End If
                    End Using
                End Using
            End Using
        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCategory.GetDataRow: Error retrieving data from table ""Category"": " & exc.Message, exc)
        End Try

        Return drReturn
    End Function

    ''' <summary>
    ''' Reads every row of Category into a new typed table, with no filter and no guaranteed order.
    ''' The table is empty, not Nothing, when there are no rows.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtCategory
        Try
            Dim strCommand As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category]"

            Using cmdTemp As New SqlCommand(strCommand, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15

                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dtReturn As New clsDtCategory

                    ' Fill on a bare table maps result columns to the table's columns by name.
                    daTemp.Fill(dtReturn)

                    Return dtReturn
                End Using
            End Using
        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCategory.GetDataTable: Error retrieving data from table ""Category"": " & exc.Message, exc)
        End Try
    End Function

    ''' <summary>
    ''' Same full-table read, with an ORDER BY taken from the caller once CheckOrderBy has accepted
    ''' it, for example "Name, [ID] DESC".
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtCategory
        Try
            Dim strCommand As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category] ORDER BY " & CheckOrderBy(strOrderBy)

            Using cmdTemp As New SqlCommand(strCommand, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15

                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dtReturn As New clsDtCategory

                    daTemp.Fill(dtReturn)

                    Return dtReturn
                End Using
            End Using
        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCategory.GetDataTable: Error retrieving data from table ""Category"": " & exc.Message, exc)
        End Try
    End Function

    ''' <summary>
    ''' Filtered table read using = for every parameter. Unlike the row variants, it keeps all
    ''' matching rows.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtCategory
        Try
            Dim astrWhere As New List(Of String)

            Dim strCommand As String = "SELECT [HQID], [ID], [DepartmentID], [Name], [Code], [DBTimeStamp] FROM [Category]"

            For Each oParam As SqlParameter In aspParams

                If Not oParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
                End If

                astrWhere.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
            Next


            If astrWhere.Count > 0 Then
                strCommand &= " WHERE " & Join(astrWhere.ToArray, " AND ")
            End If

            Using cmdTemp As New SqlCommand(strCommand, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                ' The parameter objects must carry the same names used in the WHERE text;
                ' otherwise the server reports an undeclared variable, which is then wrapped.
                cmdTemp.Parameters.AddRange(aspParams)
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dtReturn As New clsDtCategory

                    daTemp.Fill(dtReturn)

                    Return dtReturn
                End Using
            End Using
        Catch exc As System.Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbCategory.GetDataTable: Error retrieving data from table ""Category"": " & exc.Message, exc)
        End Try
    End Function

#End Region 'Methods

End Class
