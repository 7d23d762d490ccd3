' Reads rows of the HQMessage table from the database given by Settings.RmsConnectionString and
' returns them as a typed row, a typed table or a typed data set. Every method issues one SELECT
' of the same eleven columns. A WHERE clause can be built from the names of the SqlParameter
' objects passed in, and caller-supplied ORDER BY text can be appended. A parameter named
' "@Status" filters the column [Status], so each parameter's name serves as both the column and
' the SQL placeholder. Each call opens and closes its own connection and keeps no state between
' calls, so the methods can be called in any order.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbHQMessage

#Region "Data Access"

#Region "Read HQMessage"

#Region "GetDataRowLike"

    ''' <summary>
    ''' Returns the first row whose columns match every parameter, or Nothing when no row matches;
    ''' String values are compared with LIKE and all other values with =. With no parameters there
    ''' is no WHERE clause, so the first row of the whole table comes back, and because no ORDER BY
    ''' is added, the server decides which row that is.
    ''' </summary>
    Friend Shared Function GetDataRowLike( _
    ByVal ParamArray aspParams() As SqlParameter) _
    As clsDrHQMessage

        ' Stays Nothing unless the fill below finds at least one row; this is how "no match"
        ' reaches the caller.
        Dim drReturn As clsDrHQMessage = Nothing
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage]"
            For Each parameter In aspParams
                ' The '@' is required because the same name becomes the placeholder; without it,
                ' "Status" would produce "[Status] = Status", which compares the column with
                ' itself. The ApplicationException thrown here is caught by the general Catch
                ' below and wrapped again.
                If Not parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
                End If
                ' Only a String value selects LIKE, so the caller puts % or _ into the text to get
                ' a pattern match; numbers, dates and DBNull take the = branch.
                If TypeOf parameter.Value Is String Then
                    ' Trim removes '@' from both ends of the name, so "@Title" becomes the column
                    ' [Title], while the untrimmed name stays the placeholder that is bound to the
                    ' parameter collection.
                    lstWhere.Add("[" & parameter.ParameterName.Trim("@"c) & "] LIKE " & parameter.ParameterName)
                Else
                    ' A DBNull value lands here, and under the server's default ANSI_NULLS setting
                    ' a comparison with NULL matches no row, so that filter returns nothing.
                    lstWhere.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
                End If
            Next
            ' Clauses are joined with AND, so a row must satisfy every parameter; a String
            ' "@Title" and an integer "@ToStoreID" give "WHERE [Title] LIKE @Title AND [ToStoreID]
            ' = @ToStoreID".
            If lstWhere.Count > 0 Then strSQL += " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using cnDatabase As New SqlConnection(Settings.RmsConnectionString)
                cnDatabase.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDatabase)
                    ' Fifteen seconds; a slower query raises a SqlException, which the general
                    ' Catch wraps.
                    cmCommand.CommandTimeout = 15
                    ' The parameters are bound after the text is built, and each placeholder in
                    ' the WHERE clause is resolved by name against this collection, so the text
                    ' and the bindings always come from the same array.
                    cmCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        Using dtData As New clsDtHQMessage
                            ' Every matching row is fetched into the temporary typed table, even
                            ' though only the first is used.
                            daAdapter.Fill(dtData)
                            If dtData.Rows.Count > 0 Then
                                ' Rows after the first are ignored; with several matches and no
                                ' sort order, the row returned is not predictable.
                                drReturn = dtData.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                ' Closes the connection on the success path; if an exception is thrown, the
                ' enclosing Using still disposes of the connection and so closes it.
                cnDatabase.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' It's impossible to catch a thread abort exception in the normal way
            Throw
        Catch ex As Exception
            ' Every other exception, including the missing-'@' ApplicationException above, is
            ' rethrown here with the table name prepended and the original kept as InnerException.
            Throw New ApplicationException("clsDbHQMessage.GetDataRow: " & _
            "Error retrieving data from table ""HQMessage"": " & ex.Message, ex)
        End Try
        Return drReturn

    End Function

#End Region

#Region "GetDateTable*"

    ''' <summary>
    ''' Returns every row of HQMessage in a new typed table, unfiltered and in server order; an
    ''' empty table yields an empty typed table, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtHQMessage


        ' Assigned only inside the Try; any failure before the fill throws, so the Return below is
        ' reached only after assignment.
        Dim dtReturn As clsDtHQMessage
        Try
            Dim strSQL As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage]"
            Using cnDatabase As New SqlConnection(Settings.RmsConnectionString)
                cnDatabase.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDatabase)
                    cmCommand.CommandTimeout = 15
                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        dtReturn = New clsDtHQMessage
                        daAdapter.Fill(dtReturn)
                    End Using
                End Using
                cnDatabase.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' It's impossible to catch a thread abort exception in the normal way
            Throw
        Catch ex As Exception
            ' Connection, timeout and SQL errors all reach the caller as ApplicationException; the
            ' specific cause is in InnerException.
            Throw New ApplicationException("clsDbHQMessage.GetDataTable: " & _
            "Error retrieving data from table ""HQMessage"": " & ex.Message, ex)
        End Try
        Return dtReturn

    End Function

    ''' <summary>
    ''' Works like GetDataTable but appends strOrderBy verbatim after ORDER BY, so the text must be
    ''' valid SQL sort text such as "[DateSent] DESC, [ID]". An empty string leaves "ORDER BY " with
    ''' nothing after it, the server rejects the query, and the error arrives wrapped.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtHQMessage

        Dim dtReturn As clsDtHQMessage
        Try
            Dim strSQL As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage] ORDER BY " & strOrderBy
            Using cnDatabase As New SqlConnection(Settings.RmsConnectionString)
                cnDatabase.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDatabase)
                    cmCommand.CommandTimeout = 15
                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        dtReturn = New clsDtHQMessage
                        daAdapter.Fill(dtReturn)
                    End Using
                End Using
                cnDatabase.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' It's impossible to catch a thread abort exception in the normal way
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbHQMessage.GetDataTable: " & _
            "Error retrieving data from table ""HQMessage"": " & ex.Message, ex)
        End Try
        Return dtReturn

    End Function


    Friend Shared Function GetDataTable( _
    ByVal ParamArray aspParams() As SqlParameter) _
    As clsDtHQMessage

        Dim dtReturn As clsDtHQMessage
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage]"
            For Each parameter In aspParams
                ' The '@' check runs for each parameter before any connection is opened, so a bad
                ' name fails without touching the database.
                If Not parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
                End If
                ' Every value gets =, whatever its type.
                lstWhere.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSQL += " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using cnDatabase As New SqlConnection(Settings.RmsConnectionString)
                cnDatabase.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDatabase)
                    cmCommand.CommandTimeout = 15
                    ' Each placeholder written into the WHERE clause must find a parameter of the
                    ' same name here, which the loop above ensures by building both from one
                    ' array.
                    cmCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        dtReturn = New clsDtHQMessage
                        daAdapter.Fill(dtReturn)
                    End Using
                End Using
                cnDatabase.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' It's impossible to catch a thread abort exception in the normal way
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbHQMessage.GetDataTable: " & _
            "Error retrieving data from table ""HQMessage"": " & ex.Message, ex)
        End Try
        Return dtReturn

    End Function


    ''' <summary>
    ''' Combines the equality filter with a sort; with no parameters the text becomes "... FROM
    ''' [HQMessage] ORDER BY " followed by strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
    ByVal ParamArray aspParams() As SqlParameter) _
    As clsDtHQMessage

        Dim dtReturn As clsDtHQMessage
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage]"
            For Each parameter In aspParams
                If Not parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
                End If
                lstWhere.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSQL += " WHERE " & Join(lstWhere.ToArray(), " AND ")
            ' Appended after the WHERE clause because SQL requires ORDER BY to come last;
            ' reversing these two steps would produce invalid SQL whenever parameters are given.
            strSQL += " ORDER BY " & strOrderBy
            Using cnDatabase As New SqlConnection(Settings.RmsConnectionString)
                cnDatabase.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDatabase)
                    cmCommand.CommandTimeout = 15
                    cmCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        dtReturn = New clsDtHQMessage
                        daAdapter.Fill(dtReturn)
                    End Using
                End Using
                cnDatabase.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' It's impossible to catch a thread abort exception in the normal way
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbHQMessage.GetDataTable: " & _
            "Error retrieving data from table ""HQMessage"": " & ex.Message, ex)
        End Try
        Return dtReturn

    End Function


    ''' <summary>
    ''' Table-returning counterpart of GetDataRowLike: it uses the same rule of LIKE for String
    ''' values and = for all others, but returns every matching row instead of only the first.
    ''' </summary>
    Friend Shared Function GetDataTableLike( _
    ByVal ParamArray aspParams() As SqlParameter) _
    As clsDtHQMessage

        Dim dtReturn As clsDtHQMessage
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage]"
            For Each parameter In aspParams
                If Not parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
                End If
                If TypeOf parameter.Value Is String Then
                    ' A String value without % or _ still goes through LIKE, so it matches only
                    ' text equal to the value apart from the server's collation rules.
                    lstWhere.Add("[" & parameter.ParameterName.Trim("@"c) & "] LIKE " & parameter.ParameterName)
                Else
                    lstWhere.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL += " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using cnDatabase As New SqlConnection(Settings.RmsConnectionString)
                cnDatabase.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDatabase)
                    cmCommand.CommandTimeout = 15
                    cmCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        dtReturn = New clsDtHQMessage
                        daAdapter.Fill(dtReturn)
                    End Using
                End Using
                cnDatabase.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' It's impossible to catch a thread abort exception in the normal way
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbHQMessage.GetDataTable: " & _
            "Error retrieving data from table ""HQMessage"": " & ex.Message, ex)
        End Try
        Return dtReturn

    End Function


    Friend Shared Function GetDataTableLikeSort( _
        ByVal strOrderBy As String, _
    ByVal ParamArray aspParams() As SqlParameter) _
    As clsDtHQMessage

        Dim dtReturn As clsDtHQMessage
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage]"
            For Each parameter In aspParams
                If Not parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
                End If
                If TypeOf parameter.Value Is String Then
                    lstWhere.Add("[" & parameter.ParameterName.Trim("@"c) & "] LIKE " & parameter.ParameterName)
                Else
                    lstWhere.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL += " WHERE " & Join(lstWhere.ToArray(), " AND ")
            ' Like GetDataTableSort, this places ORDER BY after any WHERE clause, and strOrderBy
            ' is not checked before it is sent.
            strSQL += " ORDER BY " & strOrderBy
            Using cnDatabase As New SqlConnection(Settings.RmsConnectionString)
                cnDatabase.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDatabase)
                    cmCommand.CommandTimeout = 15
                    cmCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        dtReturn = New clsDtHQMessage
                        daAdapter.Fill(dtReturn)
                    End Using
                End Using
                cnDatabase.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' It's impossible to catch a thread abort exception in the normal way
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbHQMessage.GetDataTable: " & _
            "Error retrieving data from table ""HQMessage"": " & ex.Message, ex)
        End Try
        Return dtReturn

    End Function

#End Region

#Region "GetDataSet*"

    ''' <summary>
    ''' Returns every HQMessage row inside a new typed data set rather than a bare table.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsHQMessage

        Dim dsReturn As clsDsHQMessage
        Try
            Dim strSQL As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage]"
            Using cnDatabase As New SqlConnection(Settings.RmsConnectionString)
                cnDatabase.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDatabase)
                    cmCommand.CommandTimeout = 15
                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        dsReturn = New clsDsHQMessage
                        ' Fill with a source table name places the rows in the data set's table
                        ' named "HQMessage" and creates one if the data set has none, so callers
                        ' read the rows through that table.
                        daAdapter.Fill(dsReturn, "HQMessage")
                    End Using
                End Using
                cnDatabase.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' It's impossible to catch a thread abort exception in the normal way
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbHQMessage.GetDataSet: " & _
            "Error retrieving data from table ""HQMessage"": " & ex.Message, ex)
        End Try
        Return dsReturn

    End Function

    ''' <summary>
    ''' Data set version of GetDataTableSort; strOrderBy is concatenated the same way and has the
    ''' same requirements.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsHQMessage

        Dim dsReturn As clsDsHQMessage
        Try
            Dim strSQL As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage] ORDER BY " & strOrderBy
            Using cnDatabase As New SqlConnection(Settings.RmsConnectionString)
                cnDatabase.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDatabase)
                    cmCommand.CommandTimeout = 15
                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        dsReturn = New clsDsHQMessage
                        daAdapter.Fill(dsReturn, "HQMessage")
                    End Using
                End Using
                cnDatabase.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' It's impossible to catch a thread abort exception in the normal way
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbHQMessage.GetDataSet: " & _
            "Error retrieving data from table ""HQMessage"": " & ex.Message, ex)
        End Try
        Return dsReturn

    End Function


    ''' <summary>
    ''' Data set version of the equality-filtered GetDataTable; each parameter name without its '@'
    ''' must be a column of HQMessage, otherwise the server reports an invalid column name and the
    ''' error arrives wrapped.
    ''' </summary>
    Friend Shared Function GetDataSet( _
    ByVal ParamArray aspParams() As SqlParameter) _
    As clsDsHQMessage

        Dim dsReturn As clsDsHQMessage
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage]"
            For Each parameter In aspParams
                If Not parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
                End If
                lstWhere.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSQL += " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using cnDatabase As New SqlConnection(Settings.RmsConnectionString)
                cnDatabase.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDatabase)
                    cmCommand.CommandTimeout = 15
                    cmCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        dsReturn = New clsDsHQMessage
                        ' Filtered rows go into the same "HQMessage" table as the unfiltered
                        ' GetDataSet, so callers read both results the same way.
                        daAdapter.Fill(dsReturn, "HQMessage")
                    End Using
                End Using
                cnDatabase.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' It's impossible to catch a thread abort exception in the normal way
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbHQMessage.GetDataSet: " & _
            "Error retrieving data from table ""HQMessage"": " & ex.Message, ex)
        End Try
        Return dsReturn

    End Function


    ''' <summary>
    ''' Equality filter and sort together; the matching rows end up in the "HQMessage" table of the
    ''' returned data set in the requested order.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
    ByVal ParamArray aspParams() As SqlParameter) _
    As clsDsHQMessage

        Dim dsReturn As clsDsHQMessage
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage]"
            For Each parameter In aspParams
                If Not parameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
                End If
                lstWhere.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSQL += " WHERE " & Join(lstWhere.ToArray(), " AND ")
            ' As in the other sorted methods, ORDER BY follows the WHERE clause, and the sort text
            ' is sent unchanged.
            strSQL += " ORDER BY " & strOrderBy
            Using cnDatabase As New SqlConnection(Settings.RmsConnectionString)
                cnDatabase.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDatabase)
                    cmCommand.CommandTimeout = 15
                    cmCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(cmCommand)
                        dsReturn = New clsDsHQMessage
                        daAdapter.Fill(dsReturn, "HQMessage")
                    End Using
                End Using
                cnDatabase.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' It's impossible to catch a thread abort exception in the normal way
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbHQMessage.GetDataSet: " & _
            "Error retrieving data from table ""HQMessage"": " & ex.Message, ex)
        End Try
        Return dsReturn

    End Function

#End Region

#End Region

#End Region

End Class
