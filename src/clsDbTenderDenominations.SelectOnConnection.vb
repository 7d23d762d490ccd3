Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions


Partial Friend NotInheritable Class clsDbTenderDenominations

    ' Retrieves filled datatable
    ' Matches all records in table
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) _
            As clsDbTenderDenominations.clsDtTenderDenominations

        ' Connection ownership stays with the caller; this method neither opens nor disposes
        ' scConnection.
        Try

            ' Build SQL Select statement
            Dim strSQL As String = _
                "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] " & _
                "FROM [TenderDenominations]"

            ' Retrieve records
            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                ' Timeout is in seconds; a query running longer raises a SqlException that the
                ' handler below rewraps.
                cmdCommand.CommandTimeout = 15
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    Dim dt As New clsDbTenderDenominations.clsDtTenderDenominations
                    ' Fill opens the connection if it is closed and closes it again afterwards; an
                    ' already open connection is left open. The rows are copied into the table, so
                    ' it remains usable after the adapter and command are disposed on Return.
                    daAdapter.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' This type of exception cannot be prevented and is ignorable

            Throw

        Catch ex As Exception

            ' Every failure other than a thread abort is rewrapped with the method and table named
            ' and the original kept as InnerException, so callers only need to catch
            ' ApplicationException. ThreadAbortException is caught first and rethrown unchanged so
            ' it is not wrapped.
            Throw New ApplicationException("clsDbTenderDenominations.GetDataTable: " & _
                "Error retrieving data from table ""TenderDenominations"": " & _
                ex.Message, ex)

        End Try

    End Function

    ' Retrieves filled datatable, sorted by strOrderBy
    ' Matches all records in table
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection) _
            As clsDbTenderDenominations.clsDtTenderDenominations

        Try

            ' Only column lists are allowed in the sort clause
            If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 AndAlso Not IsSafeOrderByClause(strOrderBy) Then
                ' Reached unless the clause is a comma separated list of column names, each
                ' optionally followed by ASC or DESC. "[TenderID], [Value] DESC" passes; a quote,
                ' semicolon, parenthesis or hyphen fails. A Nothing clause skips the check.
                Throw New ApplicationException("Invalid sort clause: " & strOrderBy)
            End If

            ' Build SQL Select statement
            Dim strSQL As String = _
                "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] " & _
                "FROM [TenderDenominations] " & _
                "ORDER BY " & strOrderBy

            ' Retrieve records
            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                cmdCommand.CommandTimeout = 15
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    Dim dt As New clsDbTenderDenominations.clsDtTenderDenominations
                    daAdapter.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' This type of exception cannot be prevented and is ignorable

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbTenderDenominations.GetDataTable: " & _
                "Error retrieving data from table ""TenderDenominations"": " & _
                ex.Message, ex)

        End Try

    End Function

    ' Retrieves filled datatable
    ' Match records using parameters
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDbTenderDenominations.clsDtTenderDenominations

        Try

            ' Build WHERE clause based on first word of parameter name, and build SELECT SQL statement
            Dim lstWhere As New List(Of String)
            ' Each parameter adds one condition. Two parameters with the same name declare the
            ' same variable twice, and the server rejects the query, which surfaces through the
            ' handler below.
            For Each spPar As SqlParameter In aspParams

                ' The name doubles as the placeholder in the SQL text, so it must carry the '@'.
                ' This check throws before anything is sent, and the outer handler wraps that
                ' error again.
                If Not spPar.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        spPar.ParameterName)
                End If

                ' The column is taken from the parameter name with its '@' stripped, so every
                ' parameter must be named after a column: "@TenderID" yields "[TenderID] =
                ' @TenderID". Trim removes '@' from both ends of the name.
                lstWhere.Add("[" & spPar.ParameterName.Trim("@"c) & "] = " & spPar.ParameterName)
            Next

            Dim strSQL As String = _
                "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] " & _
                "FROM [TenderDenominations]"

            ' With no parameters the WHERE clause is left off and every row is returned. Several
            ' parameters are joined with AND, so a row must satisfy all of them.
            If lstWhere.Count > 0 Then strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Retrieve Records
            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                cmdCommand.CommandTimeout = 15
                ' AddRange attaches the caller's own SqlParameter objects. One object can belong
                ' to only one parameter collection, so each call needs fresh parameter objects or
                ' AddRange throws.
                cmdCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    Dim dt As New clsDbTenderDenominations.clsDtTenderDenominations
                    daAdapter.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' This type of exception cannot be prevented and is ignorable

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbTenderDenominations.GetDataTable: " & _
                "Error retrieving data from table ""TenderDenominations"": " & ex.Message, ex)

        End Try

    End Function

    ' Retrieves filled datatable, sorted by strOrderBy
    ' Match records using parameters
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDbTenderDenominations.clsDtTenderDenominations

        Try

            ' Build WHERE clause based on first word of parameter name, and build SELECT SQL statement
            Dim lstWhere As New List(Of String)
            For Each spPar As SqlParameter In aspParams

                If Not spPar.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        spPar.ParameterName)
                End If

                ' Same rule as the unsorted version: "@Description" yields "[Description] =
                ' @Description", so parameter names must be column names.
                lstWhere.Add("[" & spPar.ParameterName.Trim("@"c) & "] = " & spPar.ParameterName)
            Next

            Dim strSQL As String = _
                "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] " & _
                "FROM [TenderDenominations]"

            ' The WHERE clause, when present, must be built before ORDER BY is appended, since the
            ' two are joined in that order.
            If lstWhere.Count > 0 Then strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Only column lists are allowed in the sort clause
            If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 AndAlso Not IsSafeOrderByClause(strOrderBy) Then
                Throw New ApplicationException("Invalid sort clause: " & strOrderBy)
            End If

            ' The sort clause has to follow the WHERE clause in the SQL text. It is checked just
            ' before this point, so a rejected clause is never sent to the server.
            strSQL += " ORDER BY " & strOrderBy

            ' Retrieve Records
            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                cmdCommand.CommandTimeout = 15
                ' The parameter objects join this command's collection, so the caller cannot pass
                ' the same objects to another call.
                cmdCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    Dim dt As New clsDbTenderDenominations.clsDtTenderDenominations
                    daAdapter.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' This type of exception cannot be prevented and is ignorable

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbTenderDenominations.GetDataTable: " & _
                "Error retrieving data from table ""TenderDenominations"": " & ex.Message, ex)

        End Try

    End Function

    ' Retrieves filled datatable
    ' Match records using parameters
    ' Character type fields use Like if not null
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDbTenderDenominations.clsDtTenderDenominations

        Try

            ' Build WHERE clause based on first word of parameter name, and build SELECT SQL statement
            Dim lstWhere As New List(Of String)
            For Each spPar As SqlParameter In aspParams

                If Not spPar.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        spPar.ParameterName)
                End If

                ' Only String values get LIKE, so the caller supplies any % or _ wildcards. A
                ' string without wildcards must match the whole column value. DBNull and every
                ' other type fall through to "=".
                If TypeOf spPar.Value Is String Then
                    lstWhere.Add("[" & spPar.ParameterName.Trim("@"c) & "] LIKE " & spPar.ParameterName)
                Else
                    lstWhere.Add("[" & spPar.ParameterName.Trim("@"c) & "] = " & spPar.ParameterName)
                End If

            Next

            Dim strSQL As String = _
                "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] " & _
                "FROM [TenderDenominations]"

            ' No parameters means no WHERE clause and the full table; conditions are combined with
            ' AND.
            If lstWhere.Count > 0 Then strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Retrieve Records
            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    Dim dt As New clsDbTenderDenominations.clsDtTenderDenominations
                    daAdapter.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' This type of exception cannot be prevented and is ignorable

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbTenderDenominations.GetDataTable: " & _
                "Error retrieving data from table ""TenderDenominations"": " & ex.Message, ex)

        End Try

    End Function

    ' Retrieves filled datatable, sorted by strOrderBy
    ' Match records using parameters
    ' Character type fields use Like if not null
    Friend Shared Function GetDataTableLikeSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) _
            As clsDbTenderDenominations.clsDtTenderDenominations

        Try

            ' Build WHERE clause based on first word of parameter name, and build SELECT SQL statement
            Dim lstWhere As New List(Of String)
            For Each spPar As SqlParameter In aspParams

                If Not spPar.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        spPar.ParameterName)
                End If

                If TypeOf spPar.Value Is String Then
                    ' String values get LIKE with the caller's own wildcards; DBNull and other
                    ' types use "=".
                    lstWhere.Add("[" & spPar.ParameterName.Trim("@"c) & "] LIKE " & spPar.ParameterName)
                Else
                    lstWhere.Add("[" & spPar.ParameterName.Trim("@"c) & "] = " & spPar.ParameterName)
                End If

            Next

            Dim strSQL As String = _
                "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] " & _
                "FROM [TenderDenominations]"

            ' The WHERE clause is built first because the sort clause is appended after it.
            If lstWhere.Count > 0 Then strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Only column lists are allowed in the sort clause
            If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 AndAlso Not IsSafeOrderByClause(strOrderBy) Then
                Throw New ApplicationException("Invalid sort clause: " & strOrderBy)
            End If

            ' The clause was checked above, so only column lists reach the ORDER BY.
            strSQL += " ORDER BY " & strOrderBy

            ' Retrieve Records
            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    Dim dt As New clsDbTenderDenominations.clsDtTenderDenominations
                    daAdapter.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' This type of exception cannot be prevented and is ignorable

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbTenderDenominations.GetDataTable: " & _
                "Error retrieving data from table ""TenderDenominations"": " & ex.Message, ex)

        End Try

    End Function

    ' Retrieves filled datatable
    ' Match records using Primary Key(s)
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
            ByVal intID As Int32) _
            As clsDbTenderDenominations.clsDtTenderDenominations

        Try

            ' Build SQL Select statement
            Dim strSQL As String = _
                "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] " & _
                "FROM [TenderDenominations] WHERE [ID] = @ID"

            ' Retrieve records
            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                cmdCommand.CommandTimeout = 15
                ' AddWithValue infers an Int parameter type from the Int32. When no row has this
                ' ID the table comes back empty rather than raising an error.
                cmdCommand.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    Dim dt As New clsDbTenderDenominations.clsDtTenderDenominations
                    daAdapter.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' This type of exception cannot be prevented and is ignorable

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbTenderDenominations.GetDataTable: " & _
                "Error retrieving data from table ""TenderDenominations"": " & _
                ex.Message, ex)

        End Try

    End Function

    ' Retrieves filled datatable, sorted by strOrderBy
    ' Match records using Primary Key(s)
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal intID As Int32) _
            As clsDbTenderDenominations.clsDtTenderDenominations

        Try

            ' Only column lists are allowed in the sort clause
            If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 AndAlso Not IsSafeOrderByClause(strOrderBy) Then
                ' A Nothing clause skips this check. A clause is accepted only when it is a comma
                ' separated list of column names, each optionally followed by ASC or DESC.
                Throw New ApplicationException("Invalid sort clause: " & strOrderBy)
            End If

            ' Build SQL Select statement
            Dim strSQL As String = _
                "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] " & _
                "FROM [TenderDenominations] WHERE [ID] = @ID ORDER BY " & strOrderBy

            ' Retrieve records
            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                cmdCommand.CommandTimeout = 15
                ' The ID travels as a parameter, so only the sort clause is concatenated into the
                ' SQL text.
                cmdCommand.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    Dim dt As New clsDbTenderDenominations.clsDtTenderDenominations
                    daAdapter.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' This type of exception cannot be prevented and is ignorable

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbTenderDenominations.GetDataTable: " & _
                "Error retrieving data from table ""TenderDenominations"": " & _
                ex.Message, ex)

        End Try

    End Function

    ' Retrieves filled dataset
    ' Matches all records in table
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) _
            As clsDsTenderDenominations

        Try

            ' Build SQL Select statement
            Dim strSQL As String = _
                "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] " & _
                "FROM [TenderDenominations]"

            ' Retrieve records
            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                cmdCommand.CommandTimeout = 15
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    Dim ds As New clsDsTenderDenominations
                    ' Rows go into the dataset table named "TenderDenominations". That name must
                    ' match the typed dataset's table, otherwise Fill adds a separate untyped
                    ' table and the typed one stays empty.
                    daAdapter.Fill(ds, "TenderDenominations")
                    Return ds
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' This type of exception cannot be prevented and is ignorable

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbTenderDenominations.GetDataSet: " & _
                "Error retrieving data from table ""TenderDenominations"": " & _
                ex.Message, ex)

        End Try

    End Function

    ' Retrieves filled dataset, sorted by strOrderBy
    ' Matches all records in table
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection) _
            As clsDsTenderDenominations

        Try

            ' Only column lists are allowed in the sort clause
            If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 AndAlso Not IsSafeOrderByClause(strOrderBy) Then
                ' A clause such as "[Value] DESC, [ID]" passes; one containing quotes, semicolons
                ' or parentheses is rejected here.
                Throw New ApplicationException("Invalid sort clause: " & strOrderBy)
            End If

            ' Build SQL Select statement
            Dim strSQL As String = _
                "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] " & _
                "FROM [TenderDenominations] " & _
                "ORDER BY " & strOrderBy

            ' Retrieve records
            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                cmdCommand.CommandTimeout = 15
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    Dim ds As New clsDsTenderDenominations
                    ' Fill puts the rows into the table named "TenderDenominations", which must
                    ' match the typed dataset's table name.
                    daAdapter.Fill(ds, "TenderDenominations")
                    Return ds
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' This type of exception cannot be prevented and is ignorable

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbTenderDenominations.GetDataSet: " & _
                "Error retrieving data from table ""TenderDenominations"": " & _
                ex.Message, ex)

        End Try

    End Function

    ' Retrieves filled dataset
    ' Match records using parameters
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) _
            As clsDsTenderDenominations

        Try

            ' Build WHERE clause based on first word of parameter name, and build SELECT SQL statement
            Dim lstWhere As New List(Of String)
            For Each spPar As SqlParameter In aspParams

                If Not spPar.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        spPar.ParameterName)
                End If

                ' Each parameter adds one "[column] = @column" condition, so parameter names must
                ' match column names.
                lstWhere.Add("[" & spPar.ParameterName.Trim("@"c) & "] = " & spPar.ParameterName)
            Next

            Dim strSQL As String = _
                "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] " & _
                "FROM [TenderDenominations]"

            If lstWhere.Count > 0 Then strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Retrieve Records
            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                cmdCommand.CommandTimeout = 15
                ' The caller's parameter objects become part of this command's collection and
                ' cannot be reused on another command.
                cmdCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    Dim ds As New clsDsTenderDenominations
                    daAdapter.Fill(ds, "TenderDenominations")
                    Return ds
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' This type of exception cannot be prevented and is ignorable

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbTenderDenominations.GetDataSet: " & _
                "Error retrieving data from table ""TenderDenominations"": " & _
                ex.Message, ex)

        End Try

    End Function

    ' Retrieves filled dataset, sorted by strOrderBy
    ' Match records using parameters
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) _
            As clsDsTenderDenominations

        Try

            ' Build WHERE clause based on first word of parameter name, and build SELECT SQL statement
            Dim lstWhere As New List(Of String)
            For Each spPar As SqlParameter In aspParams

                If Not spPar.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        spPar.ParameterName)
                End If

                lstWhere.Add("[" & spPar.ParameterName.Trim("@"c) & "] = " & spPar.ParameterName)
            Next

            Dim strSQL As String = _
                "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] " & _
                "FROM [TenderDenominations]"

            If lstWhere.Count > 0 Then strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Only column lists are allowed in the sort clause
            If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 AndAlso Not IsSafeOrderByClause(strOrderBy) Then
                Throw New ApplicationException("Invalid sort clause: " & strOrderBy)
            End If

            ' ORDER BY comes after any WHERE clause, and the clause was checked just above.
            strSQL += " ORDER BY " & strOrderBy

            ' Retrieve Records
            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    Dim ds As New clsDsTenderDenominations
                    daAdapter.Fill(ds, "TenderDenominations")
                    Return ds
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' This type of exception cannot be prevented and is ignorable

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbTenderDenominations.GetDataSet: " & _
                "Error retrieving data from table ""TenderDenominations"": " & _
                ex.Message, ex)

        End Try

    End Function

    ' Retrieves filled dataset
    ' Match records using parameters
    ' Character type fields use Like if not null
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter) _
            As clsDsTenderDenominations

        Try

            ' Build WHERE clause based on first word of parameter name, and build SELECT SQL statement
            Dim lstWhere As New List(Of String)
            For Each spPar As SqlParameter In aspParams

                If Not spPar.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                        spPar.ParameterName)
                End If

                ' A String value uses LIKE, so wildcards come from the caller; any other value,
                ' DBNull included, uses "=".
                If TypeOf spPar.Value Is String Then
                    lstWhere.Add("[" & spPar.ParameterName.Trim("@"c) & "] LIKE " & spPar.ParameterName)
                Else
                    lstWhere.Add("[" & spPar.ParameterName.Trim("@"c) & "] = " & spPar.ParameterName)
                End If

            Next

            Dim strSQL As String = _
                "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] " & _
                "FROM [TenderDenominations]"

            ' With no parameters the query returns every row; conditions are combined with AND.
            If lstWhere.Count > 0 Then strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Retrieve Records
            Using cmdCommand As New SqlCommand(strSQL, scConnection)
                cmdCommand.CommandTimeout = 15
                ' Parameter objects passed here join this command's collection and must be fresh
                ' on each call.
                cmdCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    Dim ds As New clsDsTenderDenominations
                    ' Rows land in the dataset table named "TenderDenominations", the name the
                    ' typed dataset must use.
                    daAdapter.Fill(ds, "TenderDenominations")
                    Return ds
                End Using
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException

            ' This type of exception cannot be prevented and is ignorable

            Throw

        Catch ex As Exception

            Throw New ApplicationException("clsDbTenderDenominations.GetDataSet: " & _
                "Error retrieving data from table ""TenderDenominations"": " & _
                ex.Message, ex)

        End Try

    End Function

End Class
