Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbCustomCaption

#Region "Generated SELECT Methods"

    ' This region provides functions used to retrieve data. Each function may be called
    ' with different parameters to provide different views of the data...

#Region "'Get' Functions - Return a Data Table Object"

    ' Each 'Get' function returns all records from the table in a different sort order

    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection _
    ) As clsDbCustomCaption.clsDtCustomCaption
        Try

            ' If the developer chose not use stored procedures, then build the SQL statement here...

            Dim strSql As String
            strSql = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp]" _
             & " FROM [CustomCaption]"

            Using cmCommand As New SqlCommand(strSql, scConnection)

                ' The timeout is in seconds and is half the ADO.NET default of 30. When it
                ' expires, a SqlException is raised and is wrapped by the handler below.
                cmCommand.CommandTimeout = 15

                Using daAdapter As New SqlDataAdapter(cmCommand)

                    Dim dtData As New clsDbCustomCaption.clsDtCustomCaption

                    ' Fill opens a closed connection and closes it again afterwards; a connection
                    ' that is already open is left open. When no rows match, the result is an
                    ' empty table, never Nothing.
                    daAdapter.Fill(dtData)
                    ' Returning inside the Using blocks still disposes the adapter and the
                    ' command. The table is disconnected, so it stays usable after they are gone.
                    Return dtData

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' The call to cmCommand.ExecuteReader can result in a ThreadAbortException
            ' is certain conditions occur (command timeout, insufficient permissions)
            ' This type of exception should be re-thrown...

            Throw
        Catch ex As Exception
            ' ex.Message is copied into the new text and ex is kept as InnerException, so the
            ' original SqlException number and stack trace are still available to callers.
            Throw New ApplicationException("clsDbCustomCaption.GetDataTable: Error retrieving data from table """ & "CustomCaption" & """: " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection _
    ) As clsDbCustomCaption.clsDtCustomCaption
        Try

            Dim strSql As String
            ' strOrderBy is appended as-is and must be a valid ORDER BY list; an empty string
            ' leaves the clause incomplete and the query fails.
            strSql = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp]" _
             & " FROM [CustomCaption] ORDER BY " & strOrderBy

            Using cmCommand As New SqlCommand(strSql, scConnection)

                cmCommand.CommandTimeout = 15

                Using daAdapter As New SqlDataAdapter(cmCommand)

                    Dim dtData As New clsDbCustomCaption.clsDtCustomCaption

                    daAdapter.Fill(dtData)
                    Return dtData

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' The call to cmCommand.ExecuteReader can result in a ThreadAbortException
            ' is certain conditions occur (command timeout, insufficient permissions)
            ' This type of exception should be re-thrown...

            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetDataTable: Error retrieving data from table """ & "CustomCaption" & """: " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "'Get' Functions (Using Parameters) - Return a Data Table Object"

    Friend Shared Function GetDataTable( _
            ByVal scConnection As SqlConnection _
            , ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDbCustomCaption.clsDtCustomCaption
        Try

            Dim slstFilter As New List(Of String)
            Dim strSql As String
            Dim spSqlParam As SqlParameter

            ' If the developer chose not use stored procedures, then build the SQL statement here...

            strSql = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp]" _
             & " FROM [CustomCaption]"

            ' Construct SQL WHERE clause based on supplied SqlParam objects...

            For Each spSqlParam In aspParams
                ' The parameter name is used twice: stripped of "@" it becomes the column name,
                ' and kept whole it is the placeholder, so "@Style" yields "[Style] = @Style". A
                ' name without "@" is rejected before any SQL is sent, but this throw is inside
                ' the Try, so the general handler below re-raises it wrapped in the table error
                ' message.
                If Not spSqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spSqlParam.ParameterName)
                End If
                ' Trim removes every leading and trailing "@", so the remaining text must match a
                ' CustomCaption column name exactly, or SQL Server rejects the query.
                slstFilter.Add("[" & spSqlParam.ParameterName.Trim("@"c) & "] = " & spSqlParam.ParameterName)
            Next

            ' An empty ParamArray adds no WHERE clause, so the call returns every row, the same as
            ' the parameterless overload.
            If slstFilter.Count > 0 Then
                ' Conditions are joined with AND only, so every parameter must match. For example,
                ' "@Style" and "@HQID" give " WHERE [Style] = @Style AND [HQID] = @HQID".
                strSql &= " WHERE " & Join(slstFilter.ToArray, " AND ")
            End If

            ' The parameters are attached to this command below. ADO.NET refuses a SqlParameter
            ' that is already held by another command's collection, so pass newly created
            ' parameter objects to each call.
            Using cmCommand As New SqlCommand(strSql, scConnection)

                cmCommand.CommandTimeout = 15

                ' Load the command parameters array into the SqlCommand...

                cmCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmCommand)

                    Dim dtData As New clsDbCustomCaption.clsDtCustomCaption

                    daAdapter.Fill(dtData)
                    Return dtData

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' The call to cmCommand.ExecuteReader can result in a ThreadAbortException
            ' is certain conditions occur (command timeout, insufficient permissions)
            ' This type of exception should be re-thrown...

            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetDataTable: Error retrieving data from table """ & "CustomCaption" & """: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Exact-match filter as above, followed by the caller's ORDER BY text.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String _
            , ByVal scConnection As SqlConnection _
            , ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDbCustomCaption.clsDtCustomCaption
        Try

            Dim slstFilter As New List(Of String)
            Dim strSql As String
            Dim spSqlParam As SqlParameter

            ' If the developer chose not use stored procedures, then build the SQL statement here...

            strSql = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp]" _
             & " FROM [CustomCaption]"

            ' Construct SQL WHERE clause based on supplied SqlParam objects...

            For Each spSqlParam In aspParams
                If Not spSqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spSqlParam.ParameterName)
                End If
                slstFilter.Add("[" & spSqlParam.ParameterName.Trim("@"c) & "] = " & spSqlParam.ParameterName)
            Next

            If slstFilter.Count > 0 Then
                strSql &= " WHERE " & Join(slstFilter.ToArray, " AND ")
            End If

            ' strOrderBy is appended as-is after the WHERE clause and must be valid ORDER BY text
            ' such as "[Style], [Caption] DESC". An empty string leaves a bare "ORDER BY ", which
            ' SQL Server reports as a syntax error, surfaced here as an ApplicationException.
            strSql &= " ORDER BY " & strOrderBy

            Using cmCommand As New SqlCommand(strSql, scConnection)

                cmCommand.CommandTimeout = 15

                ' Load the command parameters array into the SqlCommand...

                cmCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmCommand)

                    Dim dtData As New clsDbCustomCaption.clsDtCustomCaption

                    daAdapter.Fill(dtData)
                    Return dtData

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' The call to cmCommand.ExecuteReader can result in a ThreadAbortException
            ' is certain conditions occur (command timeout, insufficient permissions)
            ' This type of exception should be re-thrown...

            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetDataTable: Error retrieving data from table """ & "CustomCaption" & """: " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "'GetLike' Functions (Using Parameters - String Partial Match) - Return a Data Table Object"

    ''' <summary>
    ''' Partial-match filter: string-valued parameters compare with LIKE, all others with "=".
    ''' </summary>
    Friend Shared Function GetDataTableLike( _
            ByVal scConnection As SqlConnection _
            , ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDbCustomCaption.clsDtCustomCaption
        Try

            Dim slstFilter As New List(Of String)
            Dim strSql As String
            Dim spSqlParam As SqlParameter

            ' If the developer chose not use stored procedures, then build the SQL statement here...

            strSql = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp]" _
             & " FROM [CustomCaption]"

            ' Construct SQL WHERE clause based on supplied SqlParam objects...

            For Each spSqlParam In aspParams
                If Not spSqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spSqlParam.ParameterName)
                End If

                ' LIKE or "=" is chosen by the runtime type of Value, not by SqlDbType. Only
                ' String values get LIKE, so wildcards must be inside the value: "%Sale%" matches
                ' any caption containing Sale, while "Sale" with no % or _ acts much like an exact
                ' match.
                If TypeOf spSqlParam.Value Is String Then
                    slstFilter.Add("[" & spSqlParam.ParameterName.Trim("@"c) & "] LIKE " & spSqlParam.ParameterName)
                Else
                    ' Numbers, dates and DBNull compare with "="; a DBNull value gives "= NULL",
                    ' which matches no row under the default ANSI_NULLS setting.
                    slstFilter.Add("[" & spSqlParam.ParameterName.Trim("@"c) & "] = " & spSqlParam.ParameterName)
                End If
            Next

            If slstFilter.Count > 0 Then
                strSql &= " WHERE " & Join(slstFilter.ToArray, " AND ")
            End If

            Using cmCommand As New SqlCommand(strSql, scConnection)

                cmCommand.CommandTimeout = 15

                ' Load the command parameters array into the SqlCommand...

                cmCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmCommand)

                    Dim dtData As New clsDbCustomCaption.clsDtCustomCaption

                    daAdapter.Fill(dtData)
                    Return dtData

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' The call to cmCommand.ExecuteReader can result in a ThreadAbortException
            ' is certain conditions occur (command timeout, insufficient permissions)
            ' This type of exception should be re-thrown...

            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetDataTable: Error retrieving data from table """ & "CustomCaption" & """: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Partial-match filter as above, followed by the caller's ORDER BY text.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort( _
            ByVal strOrderBy As String _
            , ByVal scConnection As SqlConnection _
            , ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDbCustomCaption.clsDtCustomCaption
        Try

            Dim slstFilter As New List(Of String)
            Dim strSql As String
            Dim spSqlParam As SqlParameter

            ' If the developer chose not use stored procedures, then build the SQL statement here...

            strSql = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp]" _
             & " FROM [CustomCaption]"

            ' Construct SQL WHERE clause based on supplied SqlParam objects...

            For Each spSqlParam In aspParams
                If Not spSqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spSqlParam.ParameterName)
                End If

                ' Same rule as the unsorted version: only String values use LIKE, so the caller
                ' supplies the % and _ wildcards in the value.
                If TypeOf spSqlParam.Value Is String Then
                    slstFilter.Add("[" & spSqlParam.ParameterName.Trim("@"c) & "] LIKE " & spSqlParam.ParameterName)
                Else
                    slstFilter.Add("[" & spSqlParam.ParameterName.Trim("@"c) & "] = " & spSqlParam.ParameterName)
                End If
            Next

            If slstFilter.Count > 0 Then
                strSql &= " WHERE " & Join(slstFilter.ToArray, " AND ")
            End If

            strSql &= " ORDER BY " & strOrderBy

            Using cmCommand As New SqlCommand(strSql, scConnection)

                cmCommand.CommandTimeout = 15

                ' Load the command parameters array into the SqlCommand...

                cmCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmCommand)

                    Dim dtData As New clsDbCustomCaption.clsDtCustomCaption

                    daAdapter.Fill(dtData)
                    Return dtData

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' The call to cmCommand.ExecuteReader can result in a ThreadAbortException
            ' is certain conditions occur (command timeout, insufficient permissions)
            ' This type of exception should be re-thrown...

            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetDataTable: Error retrieving data from table """ & "CustomCaption" & """: " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "'GetBy' Functions (Get by Primary Key) - Return a Data Table Object"

    ' Each 'GetBy' function returns a single record object from the table based on its unique key
    ' These functions have many of the parameters needed to uniquely identify the record...

    Friend Shared Function GetDataTable( _
            ByVal scConnection As SqlConnection _
            , ByVal intID As Integer _
    ) As clsDbCustomCaption.clsDtCustomCaption
        Try

            ' If the developer chose not use stored procedures, then build the SQL statement here...

            Dim strSql As String
            strSql = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp]" _
             & " FROM [CustomCaption]" _
             & " WHERE [ID] = @ID"

            Using cmCommand As New SqlCommand(strSql, scConnection)

                cmCommand.CommandTimeout = 15
                ' AddWithValue infers an Int parameter from the Integer argument. If no row has
                ' this ID, an empty table is returned.
                cmCommand.Parameters.AddWithValue("@ID", intID)

                Using daAdapter As New SqlDataAdapter(cmCommand)

                    Dim dtData As New clsDbCustomCaption.clsDtCustomCaption

                    daAdapter.Fill(dtData)
                    Return dtData

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' The call to cmCommand.ExecuteReader can result in a ThreadAbortException
            ' is certain conditions occur (command timeout, insufficient permissions)
            ' This type of exception should be re-thrown...

            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetDataTable: Error retrieving data from table """ & "CustomCaption" & """: " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String _
            , ByVal scConnection As SqlConnection _
            , ByVal intID As Integer _
    ) As clsDbCustomCaption.clsDtCustomCaption
        Try

            Dim strSql As String
            strSql = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp]" _
             & " FROM [CustomCaption]" _
             & " WHERE [ID] = @ID" _
             & " ORDER BY " & strOrderBy

            Using cmCommand As New SqlCommand(strSql, scConnection)

                cmCommand.CommandTimeout = 15
                ' The parameter name must stay "@ID" to match the placeholder in the WHERE clause
                ' above.
                cmCommand.Parameters.AddWithValue("@ID", intID)

                Using daAdapter As New SqlDataAdapter(cmCommand)

                    Dim dtData As New clsDbCustomCaption.clsDtCustomCaption

                    daAdapter.Fill(dtData)
                    Return dtData

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' The call to cmCommand.ExecuteReader can result in a ThreadAbortException
            ' is certain conditions occur (command timeout, insufficient permissions)
            ' This type of exception should be re-thrown...

            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetDataTable: Error retrieving data from table """ & "CustomCaption" & """: " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "'Get' Functions - Return a DataSet Object"

    ' Each 'Get' function returns all records from the table in a different sort order

    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsCustomCaption
        ' Returns every row in a data set rather than a bare table.
        Try

            ' If the developer chose not use stored procedures, then build the SQL statement here...

            Dim strSql As String
            strSql = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp]" _
             & " FROM [CustomCaption]"

            Using cmCommand As New SqlCommand(strSql, scConnection)

                cmCommand.CommandTimeout = 15

                Using daAdapter As New SqlDataAdapter(cmCommand)

                    Dim dsData As New clsDsCustomCaption
                    ' Rows go into the data set table named "CustomCaption"; if no table has that
                    ' name, Fill adds a new one, and the rows land there instead.
                    daAdapter.Fill(dsData, "CustomCaption")
                    Return dsData

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' The call to cmCommand.ExecuteReader can result in a ThreadAbortException
            ' is certain conditions occur (command timeout, insufficient permissions)
            ' This type of exception should be re-thrown...

            Throw
        Catch ex As Exception
            ' The message prefix names GetDataSet, and the original exception is kept as
            ' InnerException.
            Throw New ApplicationException("clsDbCustomCaption.GetDataSet: Error retrieving data from table """ & "CustomCaption" & """: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Data set version of the sorted query; strOrderBy follows the same rules as in
    ''' GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsCustomCaption
        Try

            Dim strSql As String
            strSql = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp]" _
             & " FROM [CustomCaption] ORDER BY " & strOrderBy

            Using cmCommand As New SqlCommand(strSql, scConnection)

                cmCommand.CommandTimeout = 15

                Using daAdapter As New SqlDataAdapter(cmCommand)

                    Dim dsData As New clsDsCustomCaption
                    daAdapter.Fill(dsData, "CustomCaption")
                    Return dsData

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' The call to cmCommand.ExecuteReader can result in a ThreadAbortException
            ' is certain conditions occur (command timeout, insufficient permissions)
            ' This type of exception should be re-thrown...

            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetDataSet: Error retrieving data from table """ & "CustomCaption" & """: " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "'Get' Functions (Using Parameters) - Return a DataSet Object"

    ''' <summary>
    ''' Data set version of the exact-match filter; the parameter naming rules are the same as for
    ''' the table overloads.
    ''' </summary>
    Friend Shared Function GetDataSet( _
            ByVal scConnection As SqlConnection _
            , ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDsCustomCaption
        Try

            Dim slstFilter As New List(Of String)
            Dim strSql As String
            Dim spSqlParam As SqlParameter

            ' If the developer chose not use stored procedures, then build the SQL statement here...

            strSql = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp]" _
             & " FROM [CustomCaption]"

            ' Construct SQL WHERE clause based on supplied SqlParam objects...

            For Each spSqlParam In aspParams
                ' A name without "@" is rejected here, and the throw is re-wrapped by the general
                ' handler below.
                If Not spSqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spSqlParam.ParameterName)
                End If
                slstFilter.Add("[" & spSqlParam.ParameterName.Trim("@"c) & "] = " & spSqlParam.ParameterName)
            Next

            If slstFilter.Count > 0 Then
                ' With no parameters, no WHERE clause is added and every row is returned.
                strSql &= " WHERE " & Join(slstFilter.ToArray, " AND ")
            End If

            Using cmCommand As New SqlCommand(strSql, scConnection)

                cmCommand.CommandTimeout = 15

                ' Load the command parameters array into the SqlCommand...

                cmCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmCommand)

                    Dim dsData As New clsDsCustomCaption
                    ' The table name passed here decides which data set table receives the rows.
                    daAdapter.Fill(dsData, "CustomCaption")
                    Return dsData

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' The call to cmCommand.ExecuteReader can result in a ThreadAbortException
            ' is certain conditions occur (command timeout, insufficient permissions)
            ' This type of exception should be re-thrown...

            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetDataSet: Error retrieving data from table """ & "CustomCaption" & """: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Exact-match filter in a data set, with the caller's ORDER BY text appended after the WHERE
    ''' clause.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
            ByVal strOrderBy As String _
            , ByVal scConnection As SqlConnection _
            , ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDsCustomCaption
        Try

            Dim slstFilter As New List(Of String)
            Dim strSql As String
            Dim spSqlParam As SqlParameter

            ' If the developer chose not use stored procedures, then build the SQL statement here...

            strSql = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp]" _
             & " FROM [CustomCaption]"

            ' Construct SQL WHERE clause based on supplied SqlParam objects...

            For Each spSqlParam In aspParams
                If Not spSqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spSqlParam.ParameterName)
                End If
                slstFilter.Add("[" & spSqlParam.ParameterName.Trim("@"c) & "] = " & spSqlParam.ParameterName)
            Next

            If slstFilter.Count > 0 Then
                strSql &= " WHERE " & Join(slstFilter.ToArray, " AND ")
            End If

            ' The ORDER BY text must come after the WHERE clause; an empty strOrderBy makes the
            ' query fail.
            strSql &= " ORDER BY " & strOrderBy

            Using cmCommand As New SqlCommand(strSql, scConnection)

                cmCommand.CommandTimeout = 15

                ' Load the command parameters array into the SqlCommand...

                cmCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmCommand)

                    Dim dsData As New clsDsCustomCaption
                    daAdapter.Fill(dsData, "CustomCaption")
                    Return dsData

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' The call to cmCommand.ExecuteReader can result in a ThreadAbortException
            ' is certain conditions occur (command timeout, insufficient permissions)
            ' This type of exception should be re-thrown...

            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetDataSet: Error retrieving data from table """ & "CustomCaption" & """: " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "'GetLike' Functions (Using Parameters - String Partial Match) - Return a DataSet Object"

    ''' <summary>
    ''' Partial-match filter returning a data set: string values use LIKE, others use "=".
    ''' </summary>
    Friend Shared Function GetDataSetLike( _
            ByVal scConnection As SqlConnection _
            , ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDsCustomCaption
        Try

            Dim slstFilter As New List(Of String)
            Dim strSql As String
            Dim spSqlParam As SqlParameter

            ' If the developer chose not use stored procedures, then build the SQL statement here...

            strSql = "SELECT [ID], [HQID], [Style], [Caption], [DBTimeStamp]" _
             & " FROM [CustomCaption]"

            ' Construct SQL WHERE clause based on supplied SqlParam objects...

            For Each spSqlParam In aspParams
                If Not spSqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spSqlParam.ParameterName)
                End If

                ' The LIKE test depends on the runtime type of Value; put the wildcards in the
                ' string itself.
                If TypeOf spSqlParam.Value Is String Then
                    slstFilter.Add("[" & spSqlParam.ParameterName.Trim("@"c) & "] LIKE " & spSqlParam.ParameterName)
                Else
                    slstFilter.Add("[" & spSqlParam.ParameterName.Trim("@"c) & "] = " & spSqlParam.ParameterName)
                End If
            Next

            If slstFilter.Count > 0 Then
                strSql &= " WHERE " & Join(slstFilter.ToArray, " AND ")
            End If

            Using cmCommand As New SqlCommand(strSql, scConnection)

                ' The timeout is 15 seconds; on expiry, a SqlException is wrapped below.
                cmCommand.CommandTimeout = 15

                ' Load the command parameters array into the SqlCommand...

                cmCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmCommand)

                    Dim dsData As New clsDsCustomCaption
                    daAdapter.Fill(dsData, "CustomCaption")
                    Return dsData

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' The call to cmCommand.ExecuteReader can result in a ThreadAbortException
            ' is certain conditions occur (command timeout, insufficient permissions)
            ' This type of exception should be re-thrown...

            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomCaption.GetDataSet: Error retrieving data from table """ & "CustomCaption" & """: " & ex.Message, ex)
        End Try
    End Function

#End Region

#End Region

End Class
