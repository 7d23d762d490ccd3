' Reads rows of the TimeCard table through a caller-supplied SqlConnection and returns either a
' filled clsDsTimeCard dataset or a single clsDbTimeCard.clsDrTimeCard row. Each method builds one
' SELECT of the same nine columns. It can add a WHERE clause built from the names of the
' SqlParameter values passed in, using equality, or LIKE for string values in the Like variants,
' and in the Sort variants it appends the caller's ORDER BY text verbatim. The command runs
' through a SqlDataAdapter with a 15-second timeout; Fill opens a closed connection and restores
' its state afterwards, so callers may pass an open or closed connection. Only the GetDataRow
' functions take a SqlTransaction, and they return just the first row or Nothing. Every failure
' except ThreadAbortException is rethrown as an ApplicationException whose message carries a
' class-and-method prefix and the table name, with the original error kept as InnerException.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Threading

Partial Friend NotInheritable Class clsDbTimeCard

#Region " GetDataSet "

#Region " Without WHERE "

    ''' <summary>
    ''' Returns every row of TimeCard in no guaranteed order, since the query has neither WHERE nor
    ''' ORDER BY; an empty table yields a dataset whose TimeCard table has no rows, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataSet( _
        ByVal scConnection As SqlConnection _
        ) As clsDsTimeCard

        Dim dsTimeCard As clsDsTimeCard
        Dim strSQL As String

        Try
            strSQL = _
                "SELECT" & _
                    " [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], " & _
                    "[Hours], [DBTimeStamp], [CashierProfile]" & _
                " FROM [TimeCard]"

            ' Define the command
            Using scCommand As New SqlCommand(strSQL, scConnection)

                ' Set Command timeout
                scCommand.CommandTimeout = 15

                ' Pass the lot to the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' A new dataset is created on each call, so results from separate calls never
                    ' share rows.
                    dsTimeCard = New clsDsTimeCard
                    ' Naming the target table "TimeCard" makes Fill load the result into the
                    ' dataset's table of that name, creating it if the dataset has none; the row
                    ' count Fill returns is ignored here.
                    sdaAdapter.Fill(dsTimeCard, "TimeCard")
                End Using

                ' Return the filled data
                Return dsTimeCard
            End Using

        Catch Ex As ThreadAbortException

            ' This handler must stay ahead of the general Exception handler because
            ' ThreadAbortException derives from Exception; the bare Throw lets the abort propagate
            ' unwrapped with its stack trace intact.
            Throw

        Catch Ex As Exception
            ' Wrapping keeps the original exception as InnerException, so SqlException details
            ' such as the error number stay reachable for callers that unwrap it.
            Throw New ApplicationException( _
                "clsDbTimeCard.GetDataSet: Error retrieving data from table ""TimeCard"": " & _
                Ex.Message, Ex)

        End Try

    End Function

    ''' <summary>
    ''' Same query as the unfiltered GetDataSet with strOrderBy appended verbatim after ORDER BY, so
    ''' it must be a complete SQL ordering list such as "[TimeIn] DESC, [ID]"; an empty string
    ''' leaves a bare ORDER BY, which the server rejects and which surfaces as the wrapped
    ''' ApplicationException.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection _
        ) As clsDsTimeCard

        Dim dsTimeCard As clsDsTimeCard
        Dim strSQL As String

        Try
            strSQL = _
                "SELECT" & _
                    " [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], " & _
                    "[Hours], [DBTimeStamp], [CashierProfile]" & _
                " FROM [TimeCard]" & _
                " ORDER BY " & strOrderBy

            ' Define the command
            Using scCommand As New SqlCommand(strSQL, scConnection)

                ' Set Command timeout
                scCommand.CommandTimeout = 15

                ' Pass the lot to the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dsTimeCard = New clsDsTimeCard
                    sdaAdapter.Fill(dsTimeCard, "TimeCard")
                End Using

                ' Return the filled data
                Return dsTimeCard
            End Using

        Catch Ex As ThreadAbortException

            Throw

        Catch Ex As Exception
            Throw New ApplicationException( _
                "clsDbTimeCard.GetDataSet: Error retrieving data from table ""TimeCard"": " & _
                Ex.Message, Ex)

        End Try

    End Function

#End Region

#Region " With WHERE "

    Friend Shared Function GetDataSet( _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDsTimeCard

        Dim dsTimeCard As clsDsTimeCard
        Dim spParam As SqlParameter
        Dim strSQL As String

        Try
            ' Collects one condition per parameter; it stays empty when the ParamArray is empty,
            ' and the WHERE keyword is then left out below.
            Dim arsWhere As New List(Of String)

            strSQL = _
                "SELECT" & _
                    " [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], " & _
                    "[Hours], [DBTimeStamp], [CashierProfile]" & _
                " FROM [TimeCard]"

            ' A Nothing element in the array fails on ParameterName with a NullReferenceException,
            ' which the general handler wraps like any other error.
            For Each spParam In aspParams
                ' The name doubles as the SQL placeholder, so it must begin with @; the
                ' ApplicationException raised here is itself caught by the general Exception
                ' handler below and wrapped again with the method prefix.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. " & _
                            "Parameter: " & spParam.ParameterName)
                End If

                ' Trim removes @ from both ends of the name, so "@StoreID" becomes "[StoreID] =
                ' @StoreID"; what remains must match a TimeCard column exactly, or the server
                ' reports an invalid column name when the command runs.
                arsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
                    " = " & spParam.ParameterName)
            Next

            If arsWhere.Count > 0 Then
                ' Join, from the Visual Basic Strings module, combines the conditions with AND, so
                ' a row must satisfy every parameter; OR cannot be expressed through this method.
                strSQL &= " WHERE " & Join(arsWhere.ToArray(), " AND ")
            End If

            ' Define the command
            Using scCommand As New SqlCommand(strSQL, scConnection)

                ' Set Command timeout
                scCommand.CommandTimeout = 15
                ' The values travel in the parameter collection rather than in the SQL text; each
                ' placeholder in the WHERE clause finds its value by the same name that built it.
                scCommand.Parameters.AddRange(aspParams)

                ' Pass the lot to the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dsTimeCard = New clsDsTimeCard
                    sdaAdapter.Fill(dsTimeCard, "TimeCard")
                End Using

                ' Return the filled data
                Return dsTimeCard
            End Using

        Catch Ex As ThreadAbortException

            Throw

        Catch Ex As Exception
            Throw New ApplicationException( _
                "clsDbTimeCard.GetDataSet: Error retrieving data from table ""TimeCard"": " & _
                Ex.Message, Ex)

        End Try

    End Function

    ''' <summary>
    ''' Combines the filtered query with caller-supplied ordering: the WHERE clause is built first
    ''' and ORDER BY is appended after it, the order SQL syntax requires.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDsTimeCard

        Dim dsTimeCard As clsDsTimeCard
        Dim spParam As SqlParameter
        Dim strSQL As String

        Try
            Dim arsWhere As New List(Of String)

            strSQL = _
                "SELECT" & _
                    " [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], " & _
                    "[Hours], [DBTimeStamp], [CashierProfile]" & _
                " FROM [TimeCard]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. " & _
                            "Parameter: " & spParam.ParameterName)
                End If

                arsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
                    " = " & spParam.ParameterName)
            Next

            If arsWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(arsWhere.ToArray(), " AND ")
            End If

            ' strOrderBy is inserted unchanged and is not checked here, so it must be a valid
            ' ordering list for TimeCard columns.
            strSQL &= " ORDER BY " & strOrderBy

            ' Define the command
            Using scCommand As New SqlCommand(strSQL, scConnection)

                ' Set Command timeout
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                ' Pass the lot to the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dsTimeCard = New clsDsTimeCard
                    sdaAdapter.Fill(dsTimeCard, "TimeCard")
                End Using

                ' Return the filled data
                Return dsTimeCard
            End Using

        Catch Ex As ThreadAbortException

            Throw

        Catch Ex As Exception
            Throw New ApplicationException( _
                "clsDbTimeCard.GetDataSet: Error retrieving data from table ""TimeCard"": " & _
                Ex.Message, Ex)

        End Try

    End Function

    Friend Shared Function GetDataSetLike( _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDsTimeCard

        Dim dsTimeCard As clsDsTimeCard
        Dim spParam As SqlParameter
        Dim strSQL As String

        Try
            Dim arsWhere As New List(Of String)

            strSQL = _
                "SELECT" & _
                    " [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], " & _
                    "[Hours], [DBTimeStamp], [CashierProfile]" & _
                " FROM [TimeCard]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. " & _
                            "Parameter: " & spParam.ParameterName)
                End If

                ' Note: Like only works on string fields
                If TypeOf spParam.Value Is String Then
                    ' A string without % or _ wildcards makes LIKE behave as a plain comparison,
                    ' so callers who want a partial match must add the wildcards themselves.
                    arsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
                        " LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values fall back to equality, including Nothing and DBNull.Value,
                    ' for which TypeOf ... Is String is False.
                    arsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
                        " = " & spParam.ParameterName)
                End If

            Next

            If arsWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(arsWhere.ToArray(), " AND ")
            End If

            ' Define the command
            Using scCommand As New SqlCommand(strSQL, scConnection)

                ' Set Command timeout
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                ' Pass the lot to the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dsTimeCard = New clsDsTimeCard
                    sdaAdapter.Fill(dsTimeCard, "TimeCard")
                End Using

                ' Return the filled data
                Return dsTimeCard
            End Using

        Catch Ex As ThreadAbortException

            Throw

        Catch Ex As Exception
            Throw New ApplicationException( _
                "clsDbTimeCard.GetDataSet: Error retrieving data from table ""TimeCard"": " & _
                Ex.Message, Ex)

        End Try

    End Function

    ''' <summary>
    ''' Like-matching plus ordering: the conditions are built exactly as in GetDataSetLike, and then
    ''' ORDER BY strOrderBy is appended after the WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDsTimeCard

        Dim dsTimeCard As clsDsTimeCard
        Dim spParam As SqlParameter
        Dim strSQL As String

        Try
            Dim arsWhere As New List(Of String)

            strSQL = _
                "SELECT" & _
                    " [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], " & _
                    "[Hours], [DBTimeStamp], [CashierProfile]" & _
                " FROM [TimeCard]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. " & _
                            "Parameter: " & spParam.ParameterName)
                End If

                ' Note: Like only works on string fields
                If TypeOf spParam.Value Is String Then
                    arsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
                        " LIKE " & spParam.ParameterName)
                Else
                    arsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
                        " = " & spParam.ParameterName)
                End If

            Next

            If arsWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(arsWhere.ToArray(), " AND ")
            End If

            ' Appended even when no parameters were given, in which case the whole table comes
            ' back sorted by strOrderBy.
            strSQL &= " ORDER BY " & strOrderBy

            ' Define the command
            Using scCommand As New SqlCommand(strSQL, scConnection)

                ' Set Command timeout
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                ' Pass the lot to the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dsTimeCard = New clsDsTimeCard
                    sdaAdapter.Fill(dsTimeCard, "TimeCard")
                End Using

                ' Return the filled data
                Return dsTimeCard
            End Using

        Catch Ex As ThreadAbortException

            Throw

        Catch Ex As Exception
            Throw New ApplicationException( _
                "clsDbTimeCard.GetDataSet: Error retrieving data from table ""TimeCard"": " & _
                Ex.Message, Ex)

        End Try

    End Function

#End Region

#End Region

#Region " GetRecord "

#Region " Without WHERE "

    ''' <summary>
    ''' Runs the same unfiltered query as GetDataSet and returns the whole filled dataset rather
    ''' than a single row; only the wording of the error message differs.
    ''' </summary>
    Friend Shared Function GetRecord( _
        ByVal scConnection As SqlConnection _
        ) As clsDsTimeCard

        Dim dsTimeCard As clsDsTimeCard
        Dim strSQL As String

        Try
            strSQL = _
                "SELECT" & _
                    " [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], " & _
                    "[Hours], [DBTimeStamp], [CashierProfile]" & _
                " FROM [TimeCard]"

            ' Define the command
            Using scCommand As New SqlCommand(strSQL, scConnection)

                ' Set Command timeout
                scCommand.CommandTimeout = 15

                ' Pass the lot to the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dsTimeCard = New clsDsTimeCard
                    sdaAdapter.Fill(dsTimeCard, "TimeCard")
                End Using

                ' Return the filled data
                Return dsTimeCard
            End Using

        Catch Ex As ThreadAbortException

            Throw

        Catch Ex As Exception
            Throw New ApplicationException( _
                "clsDbTimeCard.GetRecord: Error retrieving data from table ""TimeCard"": " & _
                Ex.Message, Ex)

        End Try

    End Function

#End Region

#Region " With WHERE "

    ''' <summary>
    ''' Same filtered query as the parameterised GetDataSet. The dataset may hold zero, one or many
    ''' rows depending on how selective the parameters are, so callers that want exactly one row
    ''' must check the count themselves.
    ''' </summary>
    Friend Shared Function GetRecord( _
         ByVal scConnection As SqlConnection, _
         ByVal ParamArray aspParams() As SqlParameter _
         ) As clsDsTimeCard

        Dim dsTimeCard As clsDsTimeCard
        Dim strSQL As String
        Dim spParam As SqlParameter

        Try
            Dim arsWhere As New List(Of String)

            strSQL = _
                "SELECT" & _
                    " [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], " & _
                    "[Hours], [DBTimeStamp], [CashierProfile]" & _
                " FROM [TimeCard]"

            ' Conditions are built exactly as in the parameterised GetDataSet; a name without @
            ' stops the call before any SQL is sent.
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. " & _
                            "Parameter: " & spParam.ParameterName)
                End If

                arsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
                    " = " & spParam.ParameterName)
            Next

            If arsWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(arsWhere.ToArray(), " AND ")
            End If

            ' Define the command
            Using scCommand As New SqlCommand(strSQL, scConnection)

                ' Set Command timeout
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                ' Pass the lot to the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dsTimeCard = New clsDsTimeCard
                    sdaAdapter.Fill(dsTimeCard, "TimeCard")
                End Using

                ' Return the filled data
                Return dsTimeCard
            End Using

        Catch Ex As ThreadAbortException

            Throw

        Catch Ex As Exception
            Throw New ApplicationException( _
                "clsDbTimeCard.GetRecord: Error retrieving data from table ""TimeCard"": " & _
                Ex.Message, Ex)

        End Try

    End Function

    ''' <summary>
    ''' Same LIKE-or-equality filtering as GetDataSetLike, returned as a whole dataset rather than a
    ''' single row.
    ''' </summary>
    Friend Shared Function GetRecordLike( _
         ByVal scConnection As SqlConnection, _
         ByVal ParamArray aspParams() As SqlParameter) As clsDsTimeCard

        Dim dsTimeCard As clsDsTimeCard
        Dim strSQL As String
        Dim spParam As SqlParameter

        Try
            Dim arsWhere As New List(Of String)

            strSQL = _
                "SELECT" & _
                    " [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], " & _
                    "[Hours], [DBTimeStamp], [CashierProfile]" & _
                " FROM [TimeCard]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. " & _
                            "Parameter: " & spParam.ParameterName)
                End If

                ' Note: Like only works on string fields
                If TypeOf spParam.Value Is String Then
                    arsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
                        " LIKE " & spParam.ParameterName)
                Else
                    arsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
                        " = " & spParam.ParameterName)
                End If
            Next

            If arsWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(arsWhere.ToArray(), " AND ")
            End If

            ' Define the command
            Using scCommand As New SqlCommand(strSQL, scConnection)

                ' Set Command timeout
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                ' Pass the lot to the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dsTimeCard = New clsDsTimeCard
                    sdaAdapter.Fill(dsTimeCard, "TimeCard")
                End Using

                ' Return the filled data
                Return dsTimeCard
            End Using

        Catch Ex As ThreadAbortException

            Throw

        Catch Ex As Exception
            Throw New ApplicationException( _
                "clsDbTimeCard.GetRecord: Error retrieving data from table ""TimeCard"": " & _
                Ex.Message, Ex)

        End Try

    End Function

#End Region

#End Region

#Region " GetDataRow "

    ''' <summary>
    ''' Returns a Data Access Layer object containing a valid data row.
    ''' If no row is selected Nothing will be returned.
    ''' </summary>
    Friend Shared Function GetDataRow( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction) As clsDbTimeCard.clsDrTimeCard

        ' Starts as Nothing, so an empty result, where the row-count check below fails, returns
        ' Nothing to the caller.
        Dim drRecord As clsDbTimeCard.clsDrTimeCard = Nothing
        Dim strSQL As String

        Try
            ' The command is built with stTransaction because SqlCommand refuses to run on a
            ' connection with a pending local transaction unless it is given that transaction;
            ' Nothing is accepted when no transaction is open.
            strSQL = _
                "SELECT" & _
                    " [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], " & _
                    "[Hours], [DBTimeStamp], [CashierProfile]" & _
                " FROM [TimeCard]"

            ' Define the command
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set Command timeout
                scCommand.CommandTimeout = 15

                ' Pass the lot to the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' A standalone typed table, not part of any dataset, receives the result; Fill
                    ' with a DataTable loads the first result set straight into it.
                    Using dtTimeCard As New clsDbTimeCard.clsDtTimeCard

                        ' Retrieve the record
                        sdaAdapter.Fill(dtTimeCard)
                        ' Only the first row is kept, even when the query returns many; with no
                        ' ORDER BY, the first row is whichever one the server returns first.
                        If dtTimeCard.Rows.Count > 0 Then
                            ' The CType cast holds because the typed table creates its rows as
                            ' clsDrTimeCard; disposing the table at End Using does not clear the
                            ' row's values, so the returned object stays readable.
                            drRecord = CType(dtTimeCard.Rows(0), clsDbTimeCard.clsDrTimeCard)
                        End If

                    End Using

                End Using

                ' Nothing when the query returned no rows, otherwise the first row read.
                Return drRecord
            End Using

        Catch Ex As ThreadAbortException

            Throw

        Catch Ex As Exception
            Throw New ApplicationException( _
                "clsDbTimeCard.GetDataRow: Error retrieving data from table ""TimeCard"": " & _
                Ex.Message, Ex)

        End Try

    End Function

    Friend Shared Function GetDataRow( _
       ByVal scConnection As SqlConnection, _
       ByVal stTransaction As SqlTransaction, _
       ByVal ParamArray aspParams() As SqlParameter) As clsDbTimeCard.clsDrTimeCard

        Dim drRecord As clsDbTimeCard.clsDrTimeCard = Nothing
        Dim strSQL As String
        Dim spParam As SqlParameter

        Try
            Dim arsWhere As New List(Of String)

            strSQL = _
                "SELECT" & _
                    " [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], " & _
                    "[Hours], [DBTimeStamp], [CashierProfile]" & _
                " FROM [TimeCard]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. " & _
                            "Parameter: " & spParam.ParameterName)
                End If

                arsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
                    " = " & spParam.ParameterName)
            Next

            If arsWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(arsWhere.ToArray(), " AND ")
            End If

            ' Define the command
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set Command timeout
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                ' Pass the lot to the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    Using dtTimeCard As New clsDbTimeCard.clsDtTimeCard

                        ' Retrieve the record
                        sdaAdapter.Fill(dtTimeCard)
                        ' More than one matching row is not treated as an error; the extra rows
                        ' are dropped silently.
                        If dtTimeCard.Rows.Count > 0 Then
                            drRecord = CType(dtTimeCard.Rows(0), clsDbTimeCard.clsDrTimeCard)
                        End If

                    End Using

                End Using

                Return drRecord
            End Using

        Catch Ex As ThreadAbortException

            Throw

        Catch Ex As Exception
            Throw New ApplicationException( _
                "clsDbTimeCard.GetDataRow: Error retrieving data from table ""TimeCard"": " & _
                Ex.Message, Ex)

        End Try

    End Function

    ''' <summary>
    ''' Single-row form of GetDataSetLike: string values use LIKE and others use =, and only the
    ''' first row of the result is returned. A wildcard that matches several rows therefore yields
    ''' whichever one the server returns first, since no ORDER BY is applied.
    ''' </summary>
    Friend Shared Function GetDataRowLike( _
       ByVal scConnection As SqlConnection, _
       ByVal stTransaction As SqlTransaction, _
       ByVal ParamArray aspParams() As SqlParameter) As clsDbTimeCard.clsDrTimeCard

        Dim drRecord As clsDbTimeCard.clsDrTimeCard = Nothing
        Dim strSQL As String
        Dim spParam As SqlParameter

        Try
            Dim arsWhere As New List(Of String)

            strSQL = _
                "SELECT" & _
                    " [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], " & _
                    "[Hours], [DBTimeStamp], [CashierProfile]" & _
                " FROM [TimeCard]"

            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. " & _
                            "Parameter: " & spParam.ParameterName)
                End If

                ' Note: Like only works on string fields
                If TypeOf spParam.Value Is String Then
                    arsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
                        " LIKE " & spParam.ParameterName)
                Else
                    arsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
                        " = " & spParam.ParameterName)
                End If
            Next

            ' With no parameters the query is unfiltered, and the first row the server returns is
            ' taken.
            If arsWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(arsWhere.ToArray(), " AND ")
            End If

            ' Define the command
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Set Command timeout
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                ' Pass the lot to the adapter
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    Using dtTimeCard As New clsDbTimeCard.clsDtTimeCard

                        ' Retrieve the record
                        sdaAdapter.Fill(dtTimeCard)
                        If dtTimeCard.Rows.Count > 0 Then
                            drRecord = CType(dtTimeCard.Rows(0), clsDbTimeCard.clsDrTimeCard)
                        End If

                    End Using

                End Using

                Return drRecord
            End Using

        Catch Ex As ThreadAbortException

            Throw

        Catch Ex As Exception
            Throw New ApplicationException( _
                "clsDbTimeCard.GetDataRow: Error retrieving data from table ""TimeCard"": " & _
                Ex.Message, Ex)

        End Try

    End Function

#End Region

End Class
