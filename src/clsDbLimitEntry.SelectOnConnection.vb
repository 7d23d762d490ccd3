' Runs SELECT queries for the four columns of the LimitEntry table over a SqlConnection the caller
' supplies, and returns the rows either in a new clsDtLimitEntry table or in the "LimitEntry"
' table of a new clsDsLimitEntry dataset. Filtering overloads turn each SqlParameter name into a
' column condition, and the conditions are joined with AND. Like overloads compare string values
' with LIKE, the ID overloads filter on [ID], and the Sort overloads append an ORDER BY clause
' that SafeOrderBy has checked first. Each query method builds its SQL text, creates a command
' with a 15-second timeout, fills through a SqlDataAdapter and returns the result. Failures other
' than thread aborts come back as an ApplicationException that keeps the cause as InnerException,
' and no state is kept between calls.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbLimitEntry

#Region "Table Dataset Functions"

    ''' <summary>Accept only column lists (names, brackets, commas, dots, spaces) as sort clause</summary>
    Private Shared Function SafeOrderBy(ByVal strOrderBy As String) As String
        ' A Nothing sort clause skips the check. The pattern allows only a comma-separated list of
        ' (optionally dotted or bracketed) column names, each optionally followed by ASC or DESC,
        ' so "[ItemID] DESC, [ID]" passes. A clause containing a quote, semicolon, dash or
        ' parenthesis throws before it reaches any SQL text.
        Dim strName As String = "(?:\[[\w\s]+\]|\w+)"
        ' One sort item is a name followed by any number of ".name" parts, then an optional ASC or
        ' DESC after whitespace. A bracketed part may hold letters, digits, underscores and
        ' spaces, so "dbo.[LimitEntry].[Units] asc" counts as a single item.
        Dim strItem As String = strName & "(?:\." & strName & ")*(?:\s+(?:ASC|DESC))?"
        ' The ^ and $ anchors force the whole clause to match, so "ID; DROP" fails instead of
        ' matching only its "ID" prefix. IgnoreCase lets "desc" count as DESC. The outer list
        ' group is optional, so an empty or all-space string also matches.
        If strOrderBy IsNot Nothing AndAlso _
          Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, _
            "^\s*(?:" & strItem & "(?:\s*,\s*" & strItem & ")*)?\s*$", _
            System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then _
        Throw New ApplicationException("Invalid sort clause: " & strOrderBy)
        ' The clause is returned exactly as given, with no quoting or rewriting, and whatever
        ' passed the pattern is concatenated straight into the SQL text.
        Return strOrderBy
    End Function 'SafeOrderBy

#Region "clsDtLimitEntry"

    ''' <summary>Retrieve results from table as datatable (all records, all columns)</summary>
    Friend Shared Function GetDataTable( _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) _
      As clsDtLimitEntry
        ' The SQL text is finished before any command exists, so a throw from the loop below,
        ' including the '@' check, is caught by the general handler at the end and rewrapped.
        Try
            ' Holds one "[Column] = @Column" condition per parameter, in the order the caller
            ' passed them.
            Dim alstrParameters As New List(Of String)
            Dim strSql As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"

            ' Each parameter name doubles as a column name, so "@ItemID" filters the ItemID
            ' column. A name that is not a column is only rejected by the server when Fill runs,
            ' and it surfaces through the wrapper below.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                  & spParam.ParameterName)
                ' Trim removes '@' from both ends of the name, so "@Units" yields "[Units] =
                ' @Units".
                alstrParameters.Add("[" + spParam.ParameterName.Trim("@"c) + "]" + _
                  " = " + spParam.ParameterName)
            Next
            ' With no parameters, no WHERE is added and every row comes back. With @ItemID and
            ' @Units, the text ends "WHERE [ItemID] = @ItemID AND [Units] = @Units".
            If alstrParameters.Count > 0 Then _
            strSql += " WHERE " + Join(alstrParameters.ToArray, " AND ")

            ' The connection is only borrowed. SqlDataAdapter.Fill opens it if it is closed and
            ' closes it again afterwards, and it leaves an already open connection open.
            Using scCommand As New SqlCommand(strSql, scConnection)
                With scCommand
                    ' The timeout is in seconds. A query that runs longer raises a SqlException,
                    ' which the handler below wraps.
                    .CommandTimeout = 15
                    ' The caller's own SqlParameter objects are attached, so their names must
                    ' match the placeholders built above. An instance that another command's
                    ' parameter collection already holds makes AddRange throw.
                    .Parameters.AddRange(aspParams)
                End With
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtTable As New clsDtLimitEntry
                    ' Fill adds the result rows to the new table. Because Return sits inside both
                    ' Using blocks, the adapter and the command are still disposed on the way out.
                    sdaAdapter.Fill(dtTable)
                    Return dtTable
                End Using
            End Using
        Catch ex1 As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so it does not become an ApplicationException
            ' like the other errors.
            Throw
        Catch ex2 As System.Exception
            ' Every other failure, whether from SQL or from the checks above, becomes an
            ' ApplicationException whose message names the table and whose InnerException is the
            ' original error.
            Throw New ApplicationException( _
               "clsDbLimitEntry.GetDataTable: " & _
               "Error retrieving data from table ""LimitEntry"": " & _
               ex2.Message, ex2)
        End Try
    End Function 'GetDataTable

    ''' <summary>Retrieve results from table as datatable (all records, all columns) Sorted</summary>
    Friend Shared Function GetDataTableSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) _
      As clsDtLimitEntry
        ' Builds the same equality filter as the unsorted ParamArray overload, then adds the sort
        ' clause.
        Try
            Dim alstrParameters As New List(Of String)
            Dim strSql As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                  & spParam.ParameterName)
                alstrParameters.Add("[" + spParam.ParameterName.Trim("@"c) + "]" + _
                  " = " + spParam.ParameterName)
            Next
            If alstrParameters.Count > 0 Then _
            strSql += " WHERE " + Join(alstrParameters.ToArray, " AND ")
            ' ORDER BY must follow WHERE in SQL, so it is appended last. A clause that SafeOrderBy
            ' rejects throws here, before the command is built, and the catch below wraps it a
            ' second time.
            strSql += " ORDER BY " & SafeOrderBy(strOrderBy)

            Using scCommand As New SqlCommand(strSql, scConnection)
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtTable As New clsDtLimitEntry
                    sdaAdapter.Fill(dtTable)
                    Return dtTable
                End Using
            End Using
        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex2 As System.Exception
            Throw New ApplicationException( _
               "clsDbLimitEntry.GetDataTable: " & _
               "Error retrieving data from table ""LimitEntry"": " & _
               ex2.Message, ex2)
        End Try
    End Function 'GetDataTableSort

    ''' <summary>Retrieve results from table as datatable (all records, all columns)</summary>
    Friend Shared Function GetDataTableLike( _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) _
      As clsDtLimitEntry
        ' Works like the equality filter, except that the operator for each condition is chosen
        ' from the runtime type of that parameter's value.
        Try
            Dim alstrParameters As New List(Of String)
            Dim strSql As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                  & spParam.ParameterName)
                ' A String value gets LIKE, so "@ItemID" with the value "AB%" becomes "[ItemID]
                ' LIKE @ItemID" and matches every ItemID that starts with AB. An Integer or any
                ' other non-string value, DBNull.Value included, keeps "=".
                If TypeOf spParam.Value Is String Then
                    alstrParameters.Add("[" + spParam.ParameterName.Trim("@"c) + "]" + _
                      " LIKE " + spParam.ParameterName)
                Else
                    alstrParameters.Add("[" + spParam.ParameterName.Trim("@"c) + "]" + _
                      " = " + spParam.ParameterName)
                End If
            Next
            ' Mixed conditions are joined in the same way, for example "[ItemID] LIKE @ItemID AND
            ' [Units] = @Units".
            If alstrParameters.Count > 0 Then _
            strSql += " WHERE " + Join(alstrParameters.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSql, scConnection)
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtTable As New clsDtLimitEntry
                    sdaAdapter.Fill(dtTable)
                    Return dtTable
                End Using
            End Using
        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex2 As System.Exception
            Throw New ApplicationException( _
               "clsDbLimitEntry.GetDataTable: " & _
               "Error retrieving data from table ""LimitEntry"": " & _
               ex2.Message, ex2)
        End Try
    End Function 'GetDataTableLike

    ''' <summary>Retrieve results from table as datatable (all records, all columns)</summary>
    Friend Shared Function GetDataTableLikeSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) _
      As clsDtLimitEntry
        ' Combines the per-type LIKE or "=" filter with a checked ORDER BY, in that order.
        Try
            Dim alstrParameters As New List(Of String)
            Dim strSql As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                  & spParam.ParameterName)
                ' A string with no % or _ characters still goes through LIKE and so acts as a
                ' match on that exact text.
                If TypeOf spParam.Value Is String Then
                    alstrParameters.Add("[" + spParam.ParameterName.Trim("@"c) + "]" + _
                     " LIKE " + spParam.ParameterName)
                Else
                    alstrParameters.Add("[" + spParam.ParameterName.Trim("@"c) + "]" + _
                     " = " + spParam.ParameterName)
                End If
            Next
            If alstrParameters.Count > 0 Then _
            strSql += " WHERE " + Join(alstrParameters.ToArray, " AND ")
            ' The sort clause follows the whole WHERE list. For example, "Units DESC, ID" passes
            ' the check and orders by Units first.
            strSql += " ORDER BY " & SafeOrderBy(strOrderBy)

            Using scCommand As New SqlCommand(strSql, scConnection)
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtTable As New clsDtLimitEntry
                    sdaAdapter.Fill(dtTable)
                    Return dtTable
                End Using
            End Using
        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex2 As System.Exception
            Throw New ApplicationException( _
               "clsDbLimitEntry.GetDataTable: " & _
               "Error retrieving data from table ""LimitEntry"": " & _
               ex2.Message, ex2)
        End Try
    End Function 'GetDataTableLikeSort

    ''' <summary>Retrieve results from table as datatable (one records, all columns)</summary>
    Friend Shared Function GetDataTable( _
    ByVal scConnection As SqlConnection, _
    ByVal intID As Integer) _
      As clsDtLimitEntry
        ' A call such as GetDataTable(conn, 5) binds to this overload rather than the ParamArray
        ' one, because 5 is an Integer and not a SqlParameter.
        Try
            ' The filter is fixed to the ID column, so an ID with no matching row gives an empty
            ' table rather than an error.
            Dim strSql As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry] WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSql, scConnection)
                With scCommand
                    .CommandTimeout = 15
                    ' AddWithValue infers the SQL Int type from the Integer argument, so the value
                    ' needs no conversion on the server.
                    .Parameters.AddWithValue("@ID", intID)
                End With
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtTable As New clsDtLimitEntry
                    sdaAdapter.Fill(dtTable)
                    Return dtTable
                End Using
            End Using
        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex2 As System.Exception
            Throw New ApplicationException( _
               "clsDbLimitEntry.GetDataTable: " & _
               "Error retrieving data from table ""LimitEntry"": " & _
               ex2.Message, ex2)
        End Try
    End Function 'GetDataTable

    ''' <summary>Retrieve results from table as datatable (one records, all columns) Sorted</summary>
    Friend Shared Function GetDataTableSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal intID As Integer) _
      As clsDtLimitEntry
        Try
            ' The sort clause is checked and concatenated while the string is declared, so a
            ' rejected clause throws before the command is created.
            Dim strSql As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry] WHERE [ID] = @ID ORDER BY " & SafeOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSql, scConnection)
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.AddWithValue("@ID", intID)
                End With
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtTable As New clsDtLimitEntry
                    sdaAdapter.Fill(dtTable)
                    Return dtTable
                End Using
            End Using
        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex2 As System.Exception
            Throw New ApplicationException( _
               "clsDbLimitEntry.GetDataTable: " & _
               "Error retrieving data from table ""LimitEntry"": " & _
               ex2.Message, ex2)
        End Try
    End Function 'GetDataTableSort

#End Region 'clsDtLimitEntry

#Region "clsDsLimitEntry"

    ''' <summary>Retrieve results from table as dataset (all records, all columns)</summary>
    Friend Shared Function GetDataSet( _
    ByVal scConnection As SqlConnection) _
      As clsDsLimitEntry
        ' Reads every row with no filter and no parameters. A call that passes only a connection
        ' binds here in preference to the ParamArray overload.
        Try
            Dim strSql As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"
            Using scCommand As New SqlCommand(strSql, scConnection)
                With scCommand
                    .CommandTimeout = 15
                End With
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsLimitEntry
                    ' Rows go into the dataset table named "LimitEntry". If the dataset has no
                    ' table of that name, Fill creates one.
                    sdaAdapter.Fill(dsData, "LimitEntry")
                    Return dsData
                End Using
            End Using
        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex2 As System.Exception
            Throw New ApplicationException( _
               "clsDbLimitEntry.GetDataSet: " & _
               "Error retrieving data from table ""LimitEntry"": " & _
               ex2.Message, ex2)
        End Try
    End Function 'GetDataSet

    ''' <summary>Retrieve results from table as dataset (all records, all columns) Sorted</summary>
    Friend Shared Function GetDataSetSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection) _
      As clsDsLimitEntry
        Try
            ' There is no WHERE here, so ORDER BY follows the table name directly, as in "FROM
            ' [LimitEntry] ORDER BY [ItemID] DESC".
            Dim strSql As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry] ORDER BY " & SafeOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSql, scConnection)
                With scCommand
                    .CommandTimeout = 15
                End With
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsLimitEntry
                    sdaAdapter.Fill(dsData, "LimitEntry")
                    Return dsData
                End Using
            End Using
        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex2 As System.Exception
            Throw New ApplicationException( _
               "clsDbLimitEntry.GetDataSet: " & _
               "Error retrieving data from table ""LimitEntry"": " & _
               ex2.Message, ex2)
        End Try
    End Function 'GetDataSetSort

    ''' <summary>Retrieve results from table as dataset (all records, all columns)</summary>
    Friend Shared Function GetDataSet( _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) _
      As clsDsLimitEntry
        ' Uses the same "[Column] = @Column" filter as the table version, but the rows land in the
        ' dataset's "LimitEntry" table.
        Try
            Dim alstrParameters As New List(Of String)
            Dim strSql As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                  & spParam.ParameterName)
                alstrParameters.Add("[" + spParam.ParameterName.Trim("@"c) + "]" + _
                  " = " + spParam.ParameterName)
            Next
            If alstrParameters.Count > 0 Then _
            strSql += " WHERE " + Join(alstrParameters.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSql, scConnection)
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsLimitEntry
                    sdaAdapter.Fill(dsData, "LimitEntry")
                    Return dsData
                End Using
            End Using
        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex2 As System.Exception
            Throw New ApplicationException( _
               "clsDbLimitEntry.GetDataSet: " & _
               "Error retrieving data from table ""LimitEntry"": " & _
               ex2.Message, ex2)
        End Try
    End Function 'GetDataSet

    ''' <summary>Retrieve results from table as dataset (all records, all columns) Sorted</summary>
    Friend Shared Function GetDataSetSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) _
      As clsDsLimitEntry
        ' Builds the equality filter, appends a checked ORDER BY after it and fills the dataset's
        ' "LimitEntry" table.
        Try
            Dim alstrParameters As New List(Of String)
            Dim strSql As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                  & spParam.ParameterName)
                alstrParameters.Add("[" + spParam.ParameterName.Trim("@"c) + "]" + _
                  " = " + spParam.ParameterName)
            Next
            If alstrParameters.Count > 0 Then _
            strSql += " WHERE " + Join(alstrParameters.ToArray, " AND ")
            ' Appended after the WHERE text for the same reason as in the table version. A
            ' rejected clause ends in the GetDataSet wrapper message below.
            strSql += " ORDER BY " & SafeOrderBy(strOrderBy)

            Using scCommand As New SqlCommand(strSql, scConnection)
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsLimitEntry
                    sdaAdapter.Fill(dsData, "LimitEntry")
                    Return dsData
                End Using
            End Using
        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex2 As System.Exception
            Throw New ApplicationException( _
               "clsDbLimitEntry.GetDataSet: " & _
               "Error retrieving data from table ""LimitEntry"": " & _
               ex2.Message, ex2)
        End Try
    End Function 'GetDataSetSort

    ''' <summary>Retrieve results from table as dataset (all records, all columns)</summary>
    Friend Shared Function GetDataSetLike( _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) _
      As clsDsLimitEntry
        ' Picks LIKE for string values and "=" for every other value, as GetDataTableLike does,
        ' then fills the dataset.
        Try
            Dim alstrParameters As New List(Of String)
            Dim strSql As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                  & spParam.ParameterName)
                ' With @ItemID set to "A%" and @ID set to 7, the filter reads "WHERE [ItemID] LIKE
                ' @ItemID AND [ID] = @ID".
                If TypeOf spParam.Value Is String Then
                    alstrParameters.Add("[" + spParam.ParameterName.Trim("@"c) + "]" + _
                      " LIKE " + spParam.ParameterName)
                Else
                    alstrParameters.Add("[" + spParam.ParameterName.Trim("@"c) + "]" + _
                      " = " + spParam.ParameterName)
                End If
            Next
            If alstrParameters.Count > 0 Then _
            strSql += " WHERE " + Join(alstrParameters.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSql, scConnection)
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsLimitEntry
                    sdaAdapter.Fill(dsData, "LimitEntry")
                    Return dsData
                End Using
            End Using
        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex2 As System.Exception
            Throw New ApplicationException( _
               "clsDbLimitEntry.GetDataSet: " & _
               "Error retrieving data from table ""LimitEntry"": " & _
               ex2.Message, ex2)
        End Try
    End Function 'GetDataSetLike

    ''' <summary>Retrieve results from table as dataset (all records, all columns) Sorted</summary>
    Friend Shared Function GetDataSetLikeSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) _
      As clsDsLimitEntry
        ' Uses the per-type LIKE or "=" filter, then a checked ORDER BY, then fills the dataset's
        ' "LimitEntry" table.
        Try
            Dim alstrParameters As New List(Of String)
            Dim strSql As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                  & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    alstrParameters.Add("[" + spParam.ParameterName.Trim("@"c) + "]" + _
                     " LIKE " + spParam.ParameterName)
                Else
                    alstrParameters.Add("[" + spParam.ParameterName.Trim("@"c) + "]" + _
                     " = " + spParam.ParameterName)
                End If
            Next
            If alstrParameters.Count > 0 Then _
            strSql += " WHERE " + Join(alstrParameters.ToArray, " AND ")
            ' The ORDER BY goes after every condition. If no parameters are given, it follows the
            ' table name directly.
            strSql += " ORDER BY " & SafeOrderBy(strOrderBy)

            Using scCommand As New SqlCommand(strSql, scConnection)
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsLimitEntry
                    sdaAdapter.Fill(dsData, "LimitEntry")
                    Return dsData
                End Using
            End Using
        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex2 As System.Exception
            Throw New ApplicationException( _
               "clsDbLimitEntry.GetDataSet: " & _
               "Error retrieving data from table ""LimitEntry"": " & _
               ex2.Message, ex2)
        End Try
    End Function 'GetDataSetLikeSort

    ''' <summary>Load results from table into dataset (one record, all columns)</summary>
    Friend Shared Function GetDataSet( _
    ByVal scConnection As SqlConnection, _
    ByVal intID As Integer) _
      As clsDsLimitEntry
        ' Filters on the ID column only. When no row has that ID, the returned dataset's
        ' "LimitEntry" table is empty.
        Try
            Dim strSql As String = "SELECT [ID], [ItemID], [Units], [DBTimeStamp] FROM [LimitEntry] WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSql, scConnection)
                With scCommand
                    .CommandTimeout = 15
                    ' The placeholder "@ID" in the fixed SQL text must match this name exactly, or
                    ' the server reports an undeclared variable when Fill runs.
                    .Parameters.AddWithValue("@ID", intID)
                End With
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsLimitEntry
                    sdaAdapter.Fill(dsData, "LimitEntry")
                    Return dsData
                End Using
            End Using
        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex2 As System.Exception
            Throw New ApplicationException( _
               "clsDbLimitEntry.GetDataSet: " & _
               "Error retrieving data from table ""LimitEntry"": " & _
               ex2.Message, ex2)
        End Try
    End Function 'GetDataSet

#End Region 'clsDsLimitEntry

#End Region ' table dataset functions

End Class 'clsDbLimitEntry
