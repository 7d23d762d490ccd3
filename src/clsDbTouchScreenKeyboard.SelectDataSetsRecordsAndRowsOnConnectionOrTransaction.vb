' Reads rows of the TouchScreenKeyboard table from SQL Server, always selecting the same four
' columns: ID, Name, LastUpdated and DBTimeStamp. The GetDataSet and GetRecord methods fill a new
' clsDsTouchScreenKeyboard on a bare connection, while the GetDataRow methods also take a
' SqlTransaction and return only the first matching row, or Nothing. Filters come either from a
' single ID or from caller-supplied SqlParameters whose names double as column names, joined with
' AND. The Like variants compare String values with LIKE, and the Sort variants append an ORDER BY
' built by CheckOrderBy. Every query uses a 15-second timeout, and every failure except a thread
' abort is rethrown as an ApplicationException that names the table and keeps the original as its
' inner exception.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTouchScreenKeyboard

#Region "GetDataSet Methods"

    ''' <summary>
    ''' Filters with exact equality on each supplied parameter, then sorts by strOrderBy. Passing no
    ''' parameters returns the whole table in the requested order.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTouchScreenKeyboard
        Try
            ' Collects one "[column] = @param" condition per parameter, to be joined into the
            ' WHERE clause later.
            Dim aLines As New List(Of String)

            ' Create the sql string 
            Dim strSql As String _
                        = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"

            ' Add any parameters used for searching
            For Each spParam As SqlParameter In aspParams

                ' Check Parameter format
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 "Parameter name missing leading '@'. Parameter: " & _
                    spParam.ParameterName)
                ' The column name is the parameter name with its '@' trimmed, so "@Name" becomes
                ' "[Name] = @Name". The text placeholder and the attached parameter therefore
                ' share one name, which is what lets SqlCommand bind the value.
                aLines.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Complete the statement
            If aLines.Count > 0 Then
                ' With two parameters @Name and @ID this yields " WHERE [Name] = @Name AND [ID] =
                ' @ID". With none, the WHERE is left out and every row is read.
                strSql &= " WHERE " & Join(aLines.ToArray, " AND ")
            End If
            ' ORDER BY is appended only after the optional WHERE, because SQL requires the sort
            ' clause to come last. Its text is whatever CheckOrderBy returns for strOrderBy.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' Prepare command
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' CommandTimeout is in seconds, so a query running past 15 seconds fails and is
                ' reported through the Catch below.
                scCommand.CommandTimeout = 15
                ' The caller's own SqlParameter objects are attached, so their values, types and
                ' sizes are used as given. Only their names were written into the SQL text.
                scCommand.Parameters.AddRange(aspParams)
                ' Fill the dataset
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' Create the DataSet
                    GetDataSetSort = New clsDsTouchScreenKeyboard
                    ' Fill the data set
                    sdaAdapter.Fill(GetDataSetSort, "TouchScreenKeyboard")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged rather than wrapped, so it is not disguised as
            ' a data error.
            Throw

        Catch ex1 As Exception
            ' Every other failure, including the '@' check above (which throws inside this Try),
            ' ends up here and is wrapped with the table name, keeping the original exception as
            ' InnerException.
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetDataSet: " & _
                "Error retrieving data from table ""TouchScreenKeyboard"": " & _
                ex1.Message, ex1)
        End Try
    End Function

    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsTouchScreenKeyboard
        Try
            Dim aLines As New List(Of String)

            ' Create the sql string 
            Dim strSql As String _
                        = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"

            ' Add any parameters used for searching
            For Each spParam As SqlParameter In aspParams

                ' Check Parameter format
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 "Parameter name missing leading '@'. Parameter: " & _
                    spParam.ParameterName)

                ' If value is a string then use a like comparison, otherwise use equals
                If TypeOf spParam.Value Is String Then
                    ' LIKE is chosen from the runtime type of Value, not from the parameter's
                    ' SqlDbType. A parameter typed NVarChar whose Value is not a String still gets
                    ' "=".
                    aLines.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Nothing and DBNull.Value are not String, so a parameter holding either lands
                    ' in this equality branch.
                    aLines.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Complete the statement
            If aLines.Count > 0 Then
                ' Conditions are ANDed, so a row must satisfy every LIKE and every equality test
                ' to be returned.
                strSql &= " WHERE " & Join(aLines.ToArray, " AND ")
            End If

            ' Prepare command
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                ' Fill the dataset
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' Create the DataSet
                    GetDataSetLike = New clsDsTouchScreenKeyboard
                    ' Fill the data set
                    sdaAdapter.Fill(GetDataSetLike, "TouchScreenKeyboard")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex1 As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetDataSet: " & _
                "Error retrieving data from table ""TouchScreenKeyboard"": " & _
                ex1.Message, ex1)
        End Try
    End Function

    ''' <summary>
    ''' Combines the LIKE and equality filtering of GetDataSetLike with the ORDER BY of
    ''' GetDataSetSort.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsTouchScreenKeyboard
        Try
            Dim aLines As New List(Of String)

            ' Create the sql string 
            Dim strSql As String _
                        = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"

            ' Add any parameters used for searching
            For Each spParam As SqlParameter In aspParams

                ' Check Parameter format
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 "Parameter name missing leading '@'. Parameter: " & _
                    spParam.ParameterName)

                ' If value is a string then use a like comparison, otherwise use equals
                If TypeOf spParam.Value Is String Then
                    aLines.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aLines.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Complete the statement
            If aLines.Count > 0 Then
                strSql &= " WHERE " & Join(aLines.ToArray, " AND ")
            End If
            ' Placed after the WHERE, just as in the equality-based GetDataSetSort.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' Prepare command
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                ' Fill the dataset
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' Create the DataSet
                    GetDataSetLikeSort = New clsDsTouchScreenKeyboard
                    ' Fill the data set
                    sdaAdapter.Fill(GetDataSetLikeSort, "TouchScreenKeyboard")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex1 As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetDataSet: " & _
                "Error retrieving data from table ""TouchScreenKeyboard"": " & _
                ex1.Message, ex1)
        End Try
    End Function

    ''' <summary>
    ''' Fills a dataset with the row whose ID equals intID. If no such row exists, the dataset's
    ''' TouchScreenKeyboard table is returned empty rather than Nothing.
    ''' </summary>
    Friend Shared Function GetDataSet _
     (ByVal scConnection As SqlConnection, _
      ByVal intID As Integer) As clsDsTouchScreenKeyboard
        Try
            ' Create the sql string 
            Dim strSql As String _
             = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM " & _
                       "[TouchScreenKeyboard] " & _
             "WHERE [ID] = @ID"

            ' Prepare command
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int parameter.
                scCommand.Parameters.AddWithValue("@ID", intID)

                ' Fill the dataset
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' Create the DataSet
                    GetDataSet = New clsDsTouchScreenKeyboard
                    ' Fill the data set
                    sdaAdapter.Fill(GetDataSet, "TouchScreenKeyboard")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex1 As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetDataSet: " & _
                "Error retrieving data from table ""TouchScreenKeyboard"": " & _
                ex1.Message, ex1)
        End Try
    End Function

    ''' <summary>
    ''' Same single-ID lookup as GetDataSet, with strOrderBy passed through CheckOrderBy and
    ''' appended to the fixed query text. The sort is built before the command is created, so any
    ''' exception it raises is wrapped by the Catch below.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal intID As Integer) As clsDsTouchScreenKeyboard
        Try
            ' Create the sql string 
            Dim strSql As String _
             = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM " & _
                       "[TouchScreenKeyboard] " & _
             "WHERE [ID] = @ID" & _
             " ORDER BY " & CheckOrderBy(strOrderBy)

            ' Prepare command
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)

                ' Fill the dataset
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' Create the DataSet
                    GetDataSetSort = New clsDsTouchScreenKeyboard
                    ' Fill the data set
                    sdaAdapter.Fill(GetDataSetSort, "TouchScreenKeyboard")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex1 As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetDataSet: " & _
                "Error retrieving data from table ""TouchScreenKeyboard"": " & _
                ex1.Message, ex1)
        End Try
    End Function

    ' Only allow the table's columns, each with an optional sort direction
#If False Then
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, _
         "^\s*\[?(ID|Name|LastUpdated|DBTimeStamp)\]?(\s+(ASC|DESC))?" & _
         "(\s*,\s*\[?(ID|Name|LastUpdated|DBTimeStamp)\]?(\s+(ASC|DESC))?)*\s*$", _
         RegexOptions.IgnoreCase) Then
            Throw New ApplicationException("Invalid sort order: " & strOrderBy)
        End If
        Return strOrderBy
    End Function
#End If

#End Region

#Region "GetRecord Methods"
    ''' <summary>
    ''' Performs the same query and fill as GetDataSet(connection, ID). Only the method name in the
    ''' error message differs.
    ''' </summary>
    Friend Shared Function GetRecord _
     (ByVal scConnection As SqlConnection, _
      ByVal intID As Integer) As clsDsTouchScreenKeyboard
        Try
            ' Create the sql string 
            Dim strSql As String _
             = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM " & _
                       "[TouchScreenKeyboard] " & _
             "WHERE [ID] = @ID"

            ' Prepare command
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)

                ' Fill the dataset
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' Create the DataSet
                    GetRecord = New clsDsTouchScreenKeyboard
                    ' Fill the data set
                    sdaAdapter.Fill(GetRecord, "TouchScreenKeyboard")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex1 As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetRecord: " & _
                "Error retrieving data from table ""TouchScreenKeyboard"": " & _
                ex1.Message, ex1)
        End Try
    End Function

    ''' <summary>
    ''' Performs the same equality filtering as GetDataSetSort without a sort. An empty ParamArray
    ''' selects every row of the table.
    ''' </summary>
    Friend Shared Function GetRecord _
        (ByVal scConnection As SqlConnection, _
         ByVal ParamArray aspParams() As SqlParameter) As clsDsTouchScreenKeyboard
        Try
            Dim aLines As New List(Of String)

            ' Create the sql string 
            Dim strSql As String _
                        = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"

            ' Add any parameters used for searching
            For Each spParam As SqlParameter In aspParams

                ' Check Parameter format
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 "Parameter name missing leading '@'. Parameter: " & _
                    spParam.ParameterName)
                ' Built the same way as in GetDataSetSort: "@Name" yields "[Name] = @Name".
                aLines.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Complete the statement
            If aLines.Count > 0 Then
                strSql &= " WHERE " & Join(aLines.ToArray, " AND ")
            End If

            ' Prepare command
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                ' Fill the dataset
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' Create the DataSet
                    GetRecord = New clsDsTouchScreenKeyboard
                    ' Fill the data set
                    sdaAdapter.Fill(GetRecord, "TouchScreenKeyboard")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex1 As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetRecord: " & _
                "Error retrieving data from table ""TouchScreenKeyboard"": " & _
                ex1.Message, ex1)
        End Try
    End Function

    ''' <summary>
    ''' Performs the LIKE-for-strings filtering of GetDataSetLike, reporting errors under the
    ''' GetRecord name.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsTouchScreenKeyboard
        Try
            Dim aLines As New List(Of String)

            ' Create the sql string 
            Dim strSql As String _
                        = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"

            ' Add any parameters used for searching
            For Each spParam As SqlParameter In aspParams

                ' Check Parameter format
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 "Parameter name missing leading '@'. Parameter: " & _
                    spParam.ParameterName)

                ' If value is a string then use a like comparison, otherwise use equals
                If TypeOf spParam.Value Is String Then
                    ' Wildcards such as '%' and '_' in the string value keep their LIKE meaning.
                    aLines.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aLines.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Complete the statement
            If aLines.Count > 0 Then
                strSql &= " WHERE " & Join(aLines.ToArray, " AND ")
            End If

            ' Prepare command
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                ' Fill the dataset
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' Create the DataSet
                    GetRecordLike = New clsDsTouchScreenKeyboard
                    ' Fill the data set
                    sdaAdapter.Fill(GetRecordLike, "TouchScreenKeyboard")
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex1 As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetRecord: " & _
                "Error retrieving data from table ""TouchScreenKeyboard"": " & _
                ex1.Message, ex1)
        End Try
    End Function
#End Region

#Region "Table Adapter Methods"
    ' Not includes as all outside tables are passed to the Insert, Update and Delete 
    ' methods. So an empty table adapter would not be useful and the DataSet should
    ' be manipulated directly in code.
#End Region

#Region "GetDataRow Methods"

    ''' <summary>
    ''' Reads the table with no filter inside the caller's transaction and returns only the first
    ''' row. Because the query has no ORDER BY, which row comes first is up to the server.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction) As clsDbTouchScreenKeyboard.clsDrTouchScreenKeyboard
        ' Starts as Nothing so an empty result returns Nothing instead of raising an error.
        GetDataRow = Nothing

        Try
            ' Create the sql string 
            Dim strSql As String _
             = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"

            ' Prepare command
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                ' The command is bound to stTransaction, so it runs inside the caller's
                ' transaction on that same connection.
                scCommand.CommandTimeout = 15

                ' Fill the dataset
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' Create the DataTable
                    Using dtTable As New clsDbTouchScreenKeyboard.clsDtTouchScreenKeyboard
                        ' Fill the data set
                        sdaAdapter.Fill(dtTable)

                        ' Get first row (if exists)
                        If dtTable.Rows.Count > 0 Then
                            ' The cast assumes Fill produced clsDrTouchScreenKeyboard rows in the
                            ' typed table. A different row type would raise InvalidCastException,
                            ' which the Catch below wraps. Any rows after the first are ignored.
                            GetDataRow = DirectCast(dtTable.Rows(0), clsDbTouchScreenKeyboard.clsDrTouchScreenKeyboard)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex1 As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetDataRow: " & _
                "Error retrieving data from table ""TouchScreenKeyboard"": " & _
                ex1.Message, ex1)
        End Try
    End Function

    ''' <summary>
    ''' Applies the same equality filter as GetRecord, but runs it inside stTransaction and returns
    ''' only the first match, or Nothing when none match.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDbTouchScreenKeyboard.clsDrTouchScreenKeyboard
        ' Nothing is the result when the filter matches no rows.
        GetDataRow = Nothing

        Try
            Dim aLines As New List(Of String)

            ' Create the sql string 
            Dim strSql As String _
                        = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"

            ' Add any parameters used for searching
            For Each spParam As SqlParameter In aspParams

                ' Check Parameter format
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 "Parameter name missing leading '@'. Parameter: " & _
                    spParam.ParameterName)
                ' Each parameter name maps to a column, e.g. "@ID" to "[ID] = @ID".
                aLines.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Complete the statement
            If aLines.Count > 0 Then
                strSql &= " WHERE " & Join(aLines.ToArray, " AND ")
            End If

            ' Prepare command
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' Parameters are attached after the SQL text is complete, and their names match
                ' the placeholders written into the WHERE clause.
                scCommand.Parameters.AddRange(aspParams)
                ' Fill the dataset
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' Create the DataTable
                    Using dtTable As New clsDbTouchScreenKeyboard.clsDtTouchScreenKeyboard
                        ' Fill the data set
                        sdaAdapter.Fill(dtTable)

                        ' Get first row (if exists)
                        If dtTable.Rows.Count > 0 Then
                            GetDataRow = DirectCast(dtTable.Rows(0), clsDbTouchScreenKeyboard.clsDrTouchScreenKeyboard)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex1 As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetDataRow: " & _
                "Error retrieving data from table ""TouchScreenKeyboard"": " & _
                ex1.Message, ex1)
        End Try
    End Function

    ''' <summary>
    ''' Transactional counterpart of GetRecordLike: String values use LIKE, other values use "=",
    ''' and only the first matching row is returned.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDbTouchScreenKeyboard.clsDrTouchScreenKeyboard
        GetDataRowLike = Nothing

        Try
            Dim aLines As New List(Of String)

            ' Create the sql string 
            Dim strSql As String _
                        = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"

            ' Add any parameters used for searching
            For Each spParam As SqlParameter In aspParams

                ' Check Parameter format
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                 "Parameter name missing leading '@'. Parameter: " & _
                    spParam.ParameterName)

                ' If value is a string then use a like comparison, otherwise use equals
                If TypeOf spParam.Value Is String Then
                    ' A pattern such as "A%" can match several rows, but only the first one read
                    ' is returned.
                    aLines.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aLines.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Complete the statement
            If aLines.Count > 0 Then
                strSql &= " WHERE " & Join(aLines.ToArray, " AND ")
            End If

            ' Prepare command
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                ' Fill the dataset
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' Create the DataTable
                    Using dtTable As New clsDbTouchScreenKeyboard.clsDtTouchScreenKeyboard
                        ' Fill the data set
                        sdaAdapter.Fill(dtTable)

                        ' Get first row (if exists)
                        If dtTable.Rows.Count > 0 Then
                            ' Only row 0 is taken, so with a LIKE filter and no ORDER BY the row
                            ' returned among several matches is not fixed.
                            GetDataRowLike = DirectCast(dtTable.Rows(0), clsDbTouchScreenKeyboard.clsDrTouchScreenKeyboard)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex1 As Exception
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetDataRow: " & _
                "Error retrieving data from table ""TouchScreenKeyboard"": " & _
                ex1.Message, ex1)
        End Try
    End Function

    ''' <summary>
    ''' Looks up one row by ID within stTransaction and returns it, or Nothing when no row has that
    ''' ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDbTouchScreenKeyboard.clsDrTouchScreenKeyboard
        GetDataRow = Nothing

        Try
            ' Create the sql string 
            Dim strSql As String _
             = "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard] " & _
             "WHERE [ID] = @ID"

            ' Prepare command
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' @ID is bound from intID, so the placeholder in the WHERE text always has a
                ' value.
                scCommand.Parameters.AddWithValue("@ID", intID)

                ' Fill the dataset
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' Create the DataTable
                    Using dtTable As New clsDbTouchScreenKeyboard.clsDtTouchScreenKeyboard
                        ' Fill the data set
                        sdaAdapter.Fill(dtTable)

                        ' Get first row (if exists)
                        If dtTable.Rows.Count > 0 Then
                            ' ID filtering is expected to yield at most one row here, and the
                            ' first one is returned.
                            GetDataRow = DirectCast(dtTable.Rows(0), clsDbTouchScreenKeyboard.clsDrTouchScreenKeyboard)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex1 As Exception
            ' The error message names GetDataRow and the table, and the original failure is kept
            ' as InnerException.
            Throw New ApplicationException( _
             "clsDbTouchScreenKeyboard.GetDataRow: " & _
                "Error retrieving data from table ""TouchScreenKeyboard"": " & _
                ex1.Message, ex1)
        End Try
    End Function

#End Region

End Class
