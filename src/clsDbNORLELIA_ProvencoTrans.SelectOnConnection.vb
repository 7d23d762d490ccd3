' Reads rows from the NORLELIA_ProvencoTrans table into a typed DataTable
' (clsDtNORLELIA_ProvencoTrans) or typed DataSet (clsDsNORLELIA_ProvencoTrans), always selecting
' the same five columns. Each SqlParameter passed in becomes one WHERE condition, joined with AND.
' The "Like" variants test string values with LIKE and all other values with =. The "Sort"
' variants add an ORDER BY clause that CheckOrderBy must accept first. Each call builds its own
' SqlCommand and SqlDataAdapter on the caller's connection, and any failure is rethrown as an
' ApplicationException naming the table, with the original as inner exception.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Threading

Partial Friend NotInheritable Class clsDbNORLELIA_ProvencoTrans

#Region "  Retrieve Data  "

    ''' <summary>
    ''' Checks a caller-supplied ORDER BY text, which is pasted into the SQL rather than passed as a
    ''' parameter. The text must be one or more comma-separated items. Each item is a dotted name
    ''' whose parts are either a bracketed run of word characters and spaces or a bare run of word
    ''' characters, optionally followed by ASC or DESC in any case. For example "[Prov Trans].ID
    ''' desc, ProFlag" passes, while "ID; DELETE" fails because ";" is not allowed. An empty or
    ''' blank string also fails, since at least one name is required.
    ''' </summary>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' The Nothing test comes first so that OrElse short-circuits before Regex.IsMatch, which
        ' throws ArgumentNullException on a null input.
        If (strOrderBy Is Nothing) OrElse Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
            ' Callers run this inside their Try blocks, so the caller of the Get methods sees this
            ' exception wrapped inside their own ApplicationException.
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        End If
        ' On success the text is returned unchanged, with no trimming or case change, so it can be
        ' appended straight after "ORDER BY".
        Return strOrderBy
    End Function

    ''' <summary>
    ''' Returns the rows where every given column equals its parameter's value, sorted by
    ''' strOrderBy, in a typed DataTable.
    ''' </summary>
    Friend Shared Function GetDataTableSort _
        ( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDtNORLELIA_ProvencoTrans

        Try
            ' Collects one condition per parameter, in the order the parameters were passed.
            Dim alsWhere As New List(Of String)
            Dim sbSelect As String = _
                "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans]"

            For Each spParam As SqlParameter In aspParams
                ' Each parameter name doubles as the column name, so it must start with "@" and
                ' otherwise match a column of NORLELIA_ProvencoTrans exactly.
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                                                                   spParam.ParameterName)
                ' Trim("@"c) strips every "@" from both ends of the name. For example "@ProFlag"
                ' yields the condition "[ProFlag] = @ProFlag", and the value stays in the
                ' parameter rather than in the SQL text.
                alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters the WHERE clause is omitted entirely, so the whole table is
            ' returned.
            If (alsWhere.Count > 0) Then
                ' Two parameters @ID and @ProFlag give " WHERE [ID] = @ID AND [ProFlag] =
                ' @ProFlag". Every condition must hold for a row to be returned.
                sbSelect &= " WHERE " & Join(alsWhere.ToArray(), " AND ")
            End If
            ' ORDER BY has to be appended after the WHERE clause because SQL requires that clause
            ' order. A rejected sort text throws before any command is created.
            sbSelect &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' The connection belongs to the caller and is not disposed here. SqlDataAdapter.Fill
            ' opens a closed connection and closes it again afterwards, but leaves an already open
            ' connection open.
            Using cmdSelect As New SqlCommand(sbSelect, scConnection)
                ' The query is abandoned with an exception after 15 seconds, which the Catch below
                ' then wraps.
                cmdSelect.CommandTimeout = 15
                ' The caller's own SqlParameter objects are added to this command. Each call
                ' therefore needs parameters that are not already held by another command's
                ' parameter collection, or AddRange throws ArgumentException.
                cmdSelect.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(cmdSelect)
                    Dim dtNORLELIA_ProvencoTrans As New clsDtNORLELIA_ProvencoTrans
                    ' Fill adds one row to the typed table for each result row. An empty result
                    ' gives an empty table, not Nothing.
                    da.Fill(dtNORLELIA_ProvencoTrans)
                    Return dtNORLELIA_ProvencoTrans
                End Using
            End Using

        Catch ex2 As ThreadAbortException
            ' A thread abort is rethrown as is, so it reaches the caller unwrapped instead of
            ' being turned into an ApplicationException by the general handler below.
            Throw
        Catch ex As Exception
            ' The inner exception keeps the original SQL or validation error, including the
            ' missing-"@" and ORDER BY checks thrown earlier in the Try block.
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataTable: " & _
                                            "Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Same filtering as GetDataTableSort, except that string values are matched with LIKE, and no
    ''' sort is applied, so row order is whatever the server returns.
    ''' </summary>
    Friend Shared Function GetDataTableLike _
        ( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDtNORLELIA_ProvencoTrans

        Try
            Dim alsWhere As New List(Of String)
            Dim sbSelect As String = _
                "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans]"

            For Each spParam As SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                                                                  spParam.ParameterName)
                ' The choice depends on the runtime type of Value. A value of "A%" gives
                ' "[RctData] LIKE @RctData", so the caller supplies any % or _ wildcards in the
                ' value. An Integer, DBNull or Nothing value takes the = branch.
                If (TypeOf spParam.Value Is String) Then
                    alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' No parameters means no WHERE clause, so every row is returned.
            If (alsWhere.Count > 0) Then
                sbSelect &= " WHERE " & Join(alsWhere.ToArray(), " AND ")
            End If

            Using cmdSelect As New SqlCommand(sbSelect, scConnection)
                cmdSelect.CommandTimeout = 15
                ' The same rule as in the other methods applies here: the parameter objects must
                ' not already belong to another command.
                cmdSelect.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(cmdSelect)
                    Dim dtNORLELIA_ProvencoTrans As New clsDtNORLELIA_ProvencoTrans
                    ' Fills the typed DataTable directly; unmatched filters leave it empty.
                    da.Fill(dtNORLELIA_ProvencoTrans)
                    Return dtNORLELIA_ProvencoTrans
                End Using
            End Using

        Catch ex2 As ThreadAbortException
            ' Lets a thread abort pass through unchanged instead of being wrapped.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataTable: " & _
                                           "Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Combines the LIKE-or-equals filtering of GetDataTableLike with the validated ORDER BY of
    ''' GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort _
        ( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDtNORLELIA_ProvencoTrans

        Try
            Dim alsWhere As New List(Of String)
            Dim sbSelect As String = _
                "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans]"

            For Each spParam As SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                                                                  spParam.ParameterName)
                ' String values become LIKE tests and all others become equality tests, exactly as
                ' in GetDataTableLike.
                If (TypeOf spParam.Value Is String) Then
                    alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If (alsWhere.Count > 0) Then
                sbSelect &= " WHERE " & Join(alsWhere.ToArray(), " AND ")
            End If
            ' The sort text is checked only after the WHERE conditions are built, so a bad
            ' parameter name is reported before a bad sort text.
            sbSelect &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cmdSelect As New SqlCommand(sbSelect, scConnection)
                ' A 15-second command timeout, the same as every other query in this class.
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(cmdSelect)
                    Dim dtNORLELIA_ProvencoTrans As New clsDtNORLELIA_ProvencoTrans
                    ' Returns a typed DataTable; a failure anywhere above ends up in the Catch
                    ' below.
                    da.Fill(dtNORLELIA_ProvencoTrans)
                    Return dtNORLELIA_ProvencoTrans
                End Using
            End Using

        Catch ex2 As ThreadAbortException
            ' Keeps thread aborts out of the general wrapping handler below.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataTable: " & _
                                           "Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Loads the whole table, unfiltered and unsorted, into a new typed DataSet.
    ''' </summary>
    Friend Shared Function GetDataSet _
        ( _
            ByVal scConnection As SqlConnection _
        ) As clsDsNORLELIA_ProvencoTrans

        Try
            Dim sbSelect As String = _
                "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans]"

            Using cmdSelect As New SqlCommand(sbSelect, scConnection)
                cmdSelect.CommandTimeout = 15
                Using da As New SqlDataAdapter(cmdSelect)
                    Dim dsNORLELIA_ProvencoTrans As New clsDsNORLELIA_ProvencoTrans
                    ' Passing the table name makes Fill load into the DataSet table called
                    ' "NORLELIA_ProvencoTrans" instead of a default-named "Table".
                    da.Fill(dsNORLELIA_ProvencoTrans, "NORLELIA_ProvencoTrans")
                    Return dsNORLELIA_ProvencoTrans
                End Using
            End Using

        Catch ex2 As ThreadAbortException
            ' Rethrows thread aborts unwrapped, as every method here does.
            Throw
        Catch ex As Exception
            ' Wraps the underlying error with the method prefix and keeps it as the inner
            ' exception.
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataSet: " & _
                                           "Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Loads every row into a typed DataSet, ordered by the validated strOrderBy; no WHERE clause
    ''' is possible here.
    ''' </summary>
    Friend Shared Function GetDataSetSort _
        ( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection _
        ) As clsDsNORLELIA_ProvencoTrans

        Try
            ' The query text ends with a space so that the "ORDER BY" appended next needs no
            ' leading space of its own.
            Dim sbSelect As String = _
                "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans] "

            ' A null, empty or malformed sort text throws here, inside the Try, so it comes back
            ' wrapped.
            sbSelect &= "ORDER BY " & CheckOrderBy(strOrderBy)

            Using cmdSelect As New SqlCommand(sbSelect, scConnection)
                cmdSelect.CommandTimeout = 15
                Using da As New SqlDataAdapter(cmdSelect)
                    Dim dsNORLELIA_ProvencoTrans As New clsDsNORLELIA_ProvencoTrans
                    ' Fills the named DataSet table, as GetDataSet does.
                    da.Fill(dsNORLELIA_ProvencoTrans, "NORLELIA_ProvencoTrans")
                    Return dsNORLELIA_ProvencoTrans
                End Using
            End Using

        Catch ex2 As ThreadAbortException
            ' Passes a thread abort through unchanged.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataSet: " & _
                                            "Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' The DataSet counterpart of equality filtering: each parameter must equal its same-named
    ''' column, with no sort.
    ''' </summary>
    Friend Shared Function GetDataSet _
        ( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDsNORLELIA_ProvencoTrans

        Try
            Dim alsWhere As New List(Of String)
            Dim sbSelect As String = _
                "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans]"

            For Each spParam As SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                                                                   spParam.ParameterName)
                ' Builds "[Column] = @Column" for each parameter, regardless of the value's type.
                alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Without parameters this returns the same result as the parameterless GetDataSet.
            If (alsWhere.Count > 0) Then
                sbSelect &= " WHERE " & Join(alsWhere.ToArray(), " AND ")
            End If

            Using cmdSelect As New SqlCommand(sbSelect, scConnection)
                cmdSelect.CommandTimeout = 15
                ' The caller's parameter objects are attached to this command, as in the DataTable
                ' methods.
                cmdSelect.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(cmdSelect)
                    Dim dsNORLELIA_ProvencoTrans As New clsDsNORLELIA_ProvencoTrans
                    ' The result goes into the DataSet table named "NORLELIA_ProvencoTrans".
                    da.Fill(dsNORLELIA_ProvencoTrans, "NORLELIA_ProvencoTrans")
                    Return dsNORLELIA_ProvencoTrans
                End Using
            End Using

        Catch ex2 As ThreadAbortException
            ' Rethrows thread aborts without wrapping.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataSet: " & _
                                            "Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Equality filter plus validated ORDER BY, returned as a typed DataSet.
    ''' </summary>
    Friend Shared Function GetDataSetSort _
        ( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDsNORLELIA_ProvencoTrans

        Try
            Dim alsWhere As New List(Of String)
            Dim sbSelect As String = _
                "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans]"

            For Each spParam As SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                                                                   spParam.ParameterName)
                ' Builds one equality condition per parameter, just as in GetDataSet.
                alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If (alsWhere.Count > 0) Then
                sbSelect &= " WHERE " & Join(alsWhere.ToArray(), " AND ")
            End If
            ' The sort clause follows the optional WHERE clause. An empty filter gives "SELECT ...
            ' FROM [NORLELIA_ProvencoTrans] ORDER BY ...".
            sbSelect &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cmdSelect As New SqlCommand(sbSelect, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(cmdSelect)
                    Dim dsNORLELIA_ProvencoTrans As New clsDsNORLELIA_ProvencoTrans
                    ' Fills the named table of a new typed DataSet.
                    da.Fill(dsNORLELIA_ProvencoTrans, "NORLELIA_ProvencoTrans")
                    Return dsNORLELIA_ProvencoTrans
                End Using
            End Using

        Catch ex2 As ThreadAbortException
            ' Thread aborts are rethrown untouched.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataSet: " & _
                                            "Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Filters with LIKE for string values and = for all others, returning a typed DataSet without
    ''' sorting.
    ''' </summary>
    Friend Shared Function GetDataSetLike _
        ( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDsNORLELIA_ProvencoTrans

        Try
            Dim alsWhere As New List(Of String)
            Dim sbSelect As String = _
                "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans]"

            For Each spParam As SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                                                                  spParam.ParameterName)
                ' For example @ProvencoTransNo = "12%" matches every number starting with 12,
                ' while @ProFlag = True is compared exactly.
                If (TypeOf spParam.Value Is String) Then
                    alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If (alsWhere.Count > 0) Then
                sbSelect &= " WHERE " & Join(alsWhere.ToArray(), " AND ")
            End If

            Using cmdSelect As New SqlCommand(sbSelect, scConnection)
                cmdSelect.CommandTimeout = 15
                ' Parameters are attached after the SQL text is built; their names must match the
                ' placeholders written into it.
                cmdSelect.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(cmdSelect)
                    Dim dsNORLELIA_ProvencoTrans As New clsDsNORLELIA_ProvencoTrans
                    ' Fills the named DataSet table; no match leaves that table empty.
                    da.Fill(dsNORLELIA_ProvencoTrans, "NORLELIA_ProvencoTrans")
                    Return dsNORLELIA_ProvencoTrans
                End Using
            End Using

        Catch ex2 As ThreadAbortException
            ' Rethrows thread aborts unwrapped.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataSet: " & _
                                           "Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Combines LIKE-or-equals filtering with the validated ORDER BY and returns a typed DataSet.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort _
        ( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDsNORLELIA_ProvencoTrans

        Try
            Dim alsWhere As New List(Of String)
            Dim sbSelect As String = _
                "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans]"

            For Each spParam As SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                                                                  spParam.ParameterName)
                ' The value's runtime type decides the operator, as in the other Like methods.
                If (TypeOf spParam.Value Is String) Then
                    alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If (alsWhere.Count > 0) Then
                sbSelect &= " WHERE " & Join(alsWhere.ToArray(), " AND ")
            End If
            ' A rejected sort text throws here, after the parameter names have been checked.
            sbSelect &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cmdSelect As New SqlCommand(sbSelect, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(cmdSelect)
                    Dim dsNORLELIA_ProvencoTrans As New clsDsNORLELIA_ProvencoTrans
                    ' Loads the sorted, filtered rows into the named DataSet table.
                    da.Fill(dsNORLELIA_ProvencoTrans, "NORLELIA_ProvencoTrans")
                    Return dsNORLELIA_ProvencoTrans
                End Using
            End Using

        Catch ex2 As ThreadAbortException
            ' Lets thread aborts pass through without wrapping.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataSet: " & _
                                           "Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Runs the same unfiltered query as the parameterless GetDataSet, so the DataSet receives
    ''' every row of the table, with only the error prefix differing.
    ''' </summary>
    Friend Shared Function GetRecord _
        ( _
            ByVal scConnection As SqlConnection _
        ) As clsDsNORLELIA_ProvencoTrans

        Try
            Dim sbSelect As String = _
                "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans]"

            Using cmdSelect As New SqlCommand(sbSelect, scConnection)
                cmdSelect.CommandTimeout = 15
                Using da As New SqlDataAdapter(cmdSelect)
                    Dim dsNORLELIA_ProvencoTrans As New clsDsNORLELIA_ProvencoTrans
                    ' Fills the named DataSet table with all rows.
                    da.Fill(dsNORLELIA_ProvencoTrans, "NORLELIA_ProvencoTrans")
                    Return dsNORLELIA_ProvencoTrans
                End Using
            End Using

        Catch ex2 As ThreadAbortException
            ' Rethrows thread aborts unwrapped.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetRecord: " & _
                                            "Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetRecord _
        ( _
            ByVal scConnection As SqlConnection, _
            ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDsNORLELIA_ProvencoTrans

        Try
            Dim alsWhere As New List(Of String)
            Dim sbSelect As String = _
                "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans]"

            For Each spParam As SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                                                                                   spParam.ParameterName)
                ' Builds one equality condition per parameter, joined with AND below.
                alsWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If (alsWhere.Count > 0) Then
                sbSelect &= " WHERE " & Join(alsWhere.ToArray(), " AND ")
            End If

            Using cmdSelect As New SqlCommand(sbSelect, scConnection)
                cmdSelect.CommandTimeout = 15
                ' The caller's parameters are bound to this command after the WHERE text is
                ' complete.
                cmdSelect.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(cmdSelect)
                    Dim dsNORLELIA_ProvencoTrans As New clsDsNORLELIA_ProvencoTrans
                    ' Fills the named DataSet table; an empty result leaves it with no rows rather
                    ' than returning Nothing.
                    da.Fill(dsNORLELIA_ProvencoTrans, "NORLELIA_ProvencoTrans")
                    Return dsNORLELIA_ProvencoTrans
                End Using
            End Using

        Catch ex2 As ThreadAbortException
            ' Passes thread aborts through without wrapping.
            Throw
        Catch ex As Exception
            ' Reports failures with the GetRecord prefix and keeps the original exception as the
            ' inner exception.
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetRecord: " & _
                                            "Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)
        End Try

    End Function


#End Region

End Class
