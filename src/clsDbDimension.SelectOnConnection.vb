' Reads rows of the Dimension table over a caller-supplied SqlConnection and returns them as a
' clsDtDimension table or inside a clsDsDimension data set. Every method sends the same
' four-column SELECT. They differ only in filtering: by a list of SqlParameter objects whose names
' double as column names, by an integer Id, or not at all. The Sort variants append a
' caller-written ORDER BY, and the Like variants compare string values with LIKE instead of =. No
' state is shared: each call builds, runs and disposes its own command and adapter, and any
' failure except a thread abort is rethrown as an ApplicationException.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbDimension

#Region "Select methods"

    ' Methods to return a populated data table of records from
    ' table "Dimension", the calling procedure specifies the
    ' WHERE clause

    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
                            ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                            As clsDtDimension
        ' Filters by equality on every supplied parameter. With no parameters the ParamArray is an
        ' empty array, no WHERE is added and the whole table is returned. A call passing an
        ' Integer instead of parameters resolves to the Id overload further down.
        Try
            ' Holds one condition per parameter. They are later joined with AND, so a row must
            ' satisfy all of them.
            Dim lstrWhere As New Generic.List(Of String)
            Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"
            Dim sp As SqlClient.SqlParameter
            For Each sp In aspParams
                ' Checked before any SQL is built. The exception thrown here is caught by the
                ' general Catch below and wrapped, so the caller sees
                ' "clsDbDimension.GetDataTable: Error retrieving data from table "Dimension":
                ' Parameter name missing leading '@'. Parameter: Id" with this exception as
                ' InnerException.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                        & sp.ParameterName)
                End If
                ' The column name is the parameter name with '@' trimmed from both ends, and the
                ' placeholder is the name itself. A parameter named @DimensionName therefore adds
                ' "[DimensionName] = @DimensionName". Each parameter name must match a Dimension
                ' column exactly, or the server rejects the query.
                lstrWhere.Add("[" & sp.ParameterName.Trim("@"c) _
                    & "] = " & sp.ParameterName)
            Next
            If lstrWhere.Count > 0 Then
                ' Two parameters @Id and @DimensionName yield " WHERE [Id] = @Id AND
                ' [DimensionName] = @DimensionName", in the order the arguments were passed.
                strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If
            Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                ' Limits the query to 15 seconds. A timeout surfaces as the wrapped
                ' ApplicationException below.
                cmCommand.CommandTimeout = 15
                ' Attaches the caller's own parameter objects, which supply the values for the
                ' placeholders written into the WHERE text above.
                cmCommand.Parameters.AddRange(aspParams)
                Using da As New SqlClient.SqlDataAdapter(cmCommand)
                    ' Populate data table with records of table
                    ' "Dimension", data adapter will take care
                    ' of database connection related issues.
                    Dim dtDimension As New clsDtDimension
                    da.Fill(dtDimension)
                    ' Returning inside the Using blocks still disposes the adapter and then the
                    ' command. The filled table is not disposed and passes to the caller.
                    Return dtDimension
                End Using
            End Using
        Catch Ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged rather than wrapped, so it keeps its type.
            Throw
        Catch Ex As Exception
            ' Every other failure is wrapped here: a bad parameter name, a connection error, a SQL
            ' error or a timeout. The original stays as InnerException and its message is appended
            ' to the text.
            Throw New ApplicationException("clsDbDimension.GetDataTable: Error retrieving data from " _
                & "table ""Dimension"": " _
                & Ex.Message, Ex)
        End Try
    End Function

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                            ByVal scConnection As SqlClient.SqlConnection, _
                            ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                            As clsDtDimension
        ' Same parameter filtering as GetDataTable, followed by an ORDER BY taken from strOrderBy.
        Try
            Dim lstrWhere As New Generic.List(Of String)
            Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"
            Dim sp As SqlClient.SqlParameter
            For Each sp In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                        & sp.ParameterName)
                End If
                lstrWhere.Add("[" & sp.ParameterName.Trim("@"c) _
                    & "] = " & sp.ParameterName)
            Next
            If lstrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If
            ' strOrderBy is appended unchanged after the WHERE clause, which must come first in
            ' the statement. It has to be a valid ordering list such as "[DimensionName] DESC,
            ' [Id]". An empty string leaves a bare ORDER BY, which the server rejects and which
            ' reaches the caller as the wrapped ApplicationException.
            strSql &= " ORDER BY " & strOrderBy
            Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.AddRange(aspParams)
                Using da As New SqlClient.SqlDataAdapter(cmCommand)
                    ' Populate data table with records of table
                    ' "Dimension", data adapter will take care
                    ' of database connection related issues.
                    Dim dtDimension As New clsDtDimension
                    da.Fill(dtDimension)
                    Return dtDimension
                End Using
            End Using
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDimension.GetDataTable: Error retrieving data from " _
                & "table ""Dimension"": " _
                & Ex.Message, Ex)
        End Try
    End Function

    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, _
                            ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                            As clsDtDimension
        ' Same as GetDataTable with parameters, except that the comparison operator is chosen per
        ' parameter from the runtime type of its Value.
        Try
            Dim lstrWhere As New Generic.List(Of String)
            Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"
            Dim sp As SqlClient.SqlParameter
            For Each sp In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                        & sp.ParameterName)
                End If
                ' String values use LIKE, so the caller supplies any wildcards. For example, Value
                ' "Len%" on @DimensionName gives "[DimensionName] LIKE @DimensionName" and matches
                ' names beginning with Len. Nothing or DBNull.Value is not a String and takes the
                ' equality branch.
                If TypeOf sp.Value Is String Then
                    lstrWhere.Add("[" & sp.ParameterName.Trim("@"c) _
                        & "] LIKE " & sp.ParameterName)
                Else
                    ' Numbers, dates and other non-string values, such as an Integer on @Id, are
                    ' compared with =.
                    lstrWhere.Add("[" & sp.ParameterName.Trim("@"c) _
                        & "] = " & sp.ParameterName)
                End If
            Next
            If lstrWhere.Count > 0 Then
                ' Mixed conditions join in the same way, e.g. "[DimensionName] LIKE @DimensionName
                ' AND [Id] = @Id".
                strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If
            Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.AddRange(aspParams)
                Using da As New SqlClient.SqlDataAdapter(cmCommand)
                    ' Populate data table with records of table
                    ' "Dimension", data adapter will take care
                    ' of database connection related issues.
                    Dim dtDimension As New clsDtDimension
                    da.Fill(dtDimension)
                    Return dtDimension
                End Using
            End Using
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDimension.GetDataTable: Error retrieving data from " _
                & "table ""Dimension"": " _
                & Ex.Message, Ex)
        End Try
    End Function

    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
                            ByVal scConnection As SqlClient.SqlConnection, _
                            ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                            As clsDtDimension
        ' Combines the per-parameter LIKE or = choice of GetDataTableLike with the ORDER BY of
        ' GetDataTableSort.
        Try
            Dim lstrWhere As New Generic.List(Of String)
            Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"
            Dim sp As SqlClient.SqlParameter
            For Each sp In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                        & sp.ParameterName)
                End If
                If TypeOf sp.Value Is String Then
                    lstrWhere.Add("[" & sp.ParameterName.Trim("@"c) _
                        & "] LIKE " & sp.ParameterName)
                Else
                    lstrWhere.Add("[" & sp.ParameterName.Trim("@"c) _
                        & "] = " & sp.ParameterName)
                End If
            Next
            If lstrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If
            ' Appended only once the WHERE text is complete, so the clause order stays valid.
            strSql &= " ORDER BY " & strOrderBy
            Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.AddRange(aspParams)
                Using da As New SqlClient.SqlDataAdapter(cmCommand)
                    ' Populate data table with records of table
                    ' "Dimension", data adapter will take care
                    ' of database connection related issues.
                    Dim dtDimension As New clsDtDimension
                    da.Fill(dtDimension)
                    Return dtDimension
                End Using
            End Using
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDimension.GetDataTable: Error retrieving data from " _
                & "table ""Dimension"": " _
                & Ex.Message, Ex)
        End Try
    End Function

    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
                            ByVal intId As Integer) _
                            As clsDtDimension
        ' Selects the rows whose Id equals intId. When no row matches, the result is an empty
        ' table, not an error.
        Try
            Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension] " _
                & "WHERE [Id] = @Id"
            Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                cmCommand.CommandTimeout = 15
                ' AddWithValue infers an int SQL type from the Integer argument. The name "@Id"
                ' must match the placeholder written in strSql.
                cmCommand.Parameters.AddWithValue("@Id", intId)
                Using da As New SqlClient.SqlDataAdapter(cmCommand)
                    ' Populate data table with records of table
                    ' "Dimension", data adapter will take care
                    ' of database connection related issues.
                    Dim dtDimension As New clsDtDimension
                    da.Fill(dtDimension)
                    Return dtDimension
                End Using
            End Using
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDimension.GetDataTable: Error retrieving data from " _
                & "table ""Dimension"": " _
                & Ex.Message, Ex)
        End Try
    End Function

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                            ByVal scConnection As SqlClient.SqlConnection, _
                            ByVal intId As Integer) _
                            As clsDtDimension
        ' Applies the same Id filter, with strOrderBy appended after the WHERE. The ordering only
        ' affects rows that share that Id.
        Try
            Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension] " _
                & "WHERE [Id] = @Id" _
                & " ORDER BY " & strOrderBy
            Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.AddWithValue("@Id", intId)
                Using da As New SqlClient.SqlDataAdapter(cmCommand)
                    ' Populate data table with records of table
                    ' "Dimension", data adapter will take care
                    ' of database connection related issues.
                    Dim dtDimension As New clsDtDimension
                    da.Fill(dtDimension)
                    Return dtDimension
                End Using
            End Using
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDimension.GetDataTable: Error retrieving data from " _
                & "table ""Dimension"": " _
                & Ex.Message, Ex)
        End Try
    End Function

    ' Methods to return a populated DataSet.

    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) _
                    As clsDsDimension
        ' Returns the whole table inside a clsDsDimension. A call with only a connection binds
        ' here rather than to the ParamArray overload, because Visual Basic prefers a candidate
        ' that needs no ParamArray expansion. Both overloads produce the same unfiltered query.
        Try
            Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"
            Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                cmCommand.CommandTimeout = 15
                Using da As New SqlClient.SqlDataAdapter(cmCommand)
                    Dim dsDimension As New clsDsDimension
                    ' Fill opens the connection if it is closed and closes it again afterwards; an
                    ' already open connection stays open. Rows go into the data set's table named
                    ' "Dimension", which Fill creates if the data set has no table of that name.
                    da.Fill(dsDimension, "Dimension")
                    Return dsDimension
                End Using
            End Using
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            ' Error messages from all the data set methods begin with clsDbDimension.GetDataSet.
            Throw New ApplicationException("clsDbDimension.GetDataSet: Error retrieving data from " _
                & "table ""Dimension"": " _
                & Ex.Message, Ex)
        End Try
    End Function

    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                            ByVal scConnection As SqlClient.SqlConnection) _
                            As clsDsDimension
        ' Fetches the unfiltered table with strOrderBy placed directly after the table name,
        ' returning every row in the requested order.
        Try
            Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]" _
                & " ORDER BY " & strOrderBy
            Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                cmCommand.CommandTimeout = 15
                Using da As New SqlClient.SqlDataAdapter(cmCommand)
                    Dim dsDimension As New clsDsDimension
                    da.Fill(dsDimension, "Dimension")
                    Return dsDimension
                End Using
            End Using
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDimension.GetDataSet: Error retrieving data from " _
                & "table ""Dimension"": " _
                & Ex.Message, Ex)
        End Try
    End Function

    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
                            ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                            As clsDsDimension
        ' Uses the same equality filter as the data table version but returns the rows inside a
        ' clsDsDimension.
        Try
            Dim lstrWhere As New Generic.List(Of String)
            Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"
            Dim sp As SqlClient.SqlParameter
            For Each sp In aspParams
                ' As in the data table methods, this exception is caught and rewrapped below, so
                ' the caller receives it as InnerException.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                        & sp.ParameterName)
                End If
                ' For example, @Id becomes "[Id] = @Id", and the parameter must name a real
                ' column.
                lstrWhere.Add("[" & sp.ParameterName.Trim("@"c) _
                    & "] = " & sp.ParameterName)
            Next
            If lstrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If
            Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                cmCommand.CommandTimeout = 15
                ' Binds the caller's parameter objects to the placeholders built above.
                cmCommand.Parameters.AddRange(aspParams)
                Using da As New SqlClient.SqlDataAdapter(cmCommand)
                    Dim dsDimension As New clsDsDimension
                    ' Adds the matching rows to the data set's "Dimension" table.
                    da.Fill(dsDimension, "Dimension")
                    Return dsDimension
                End Using
            End Using
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDimension.GetDataSet: Error retrieving data from " _
                & "table ""Dimension"": " _
                & Ex.Message, Ex)
        End Try
    End Function

    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                            ByVal scConnection As SqlClient.SqlConnection, _
                            ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                            As clsDsDimension
        ' Applies the equality filter and then the caller's ORDER BY, returning a clsDsDimension.
        Try
            Dim lstrWhere As New Generic.List(Of String)
            Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"
            Dim sp As SqlClient.SqlParameter
            For Each sp In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                        & sp.ParameterName)
                End If
                lstrWhere.Add("[" & sp.ParameterName.Trim("@"c) _
                    & "] = " & sp.ParameterName)
            Next
            If lstrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If
            ' Must follow the WHERE text; an empty strOrderBy makes the statement invalid.
            strSql &= " ORDER BY " & strOrderBy
            Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.AddRange(aspParams)
                Using da As New SqlClient.SqlDataAdapter(cmCommand)
                    Dim dsDimension As New clsDsDimension
                    da.Fill(dsDimension, "Dimension")
                    Return dsDimension
                End Using
            End Using
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDimension.GetDataSet: Error retrieving data from " _
                & "table ""Dimension"": " _
                & Ex.Message, Ex)
        End Try
    End Function

    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, _
                            ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                            As clsDsDimension
        ' Data set counterpart of GetDataTableLike, choosing LIKE or = for each parameter.
        Try
            Dim lstrWhere As New Generic.List(Of String)
            Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"
            Dim sp As SqlClient.SqlParameter
            For Each sp In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                        & sp.ParameterName)
                End If
                ' A String value such as "%size%" gives a LIKE match anywhere in the column.
                ' Non-strings, including DBNull.Value, fall to =.
                If TypeOf sp.Value Is String Then
                    lstrWhere.Add("[" & sp.ParameterName.Trim("@"c) _
                        & "] LIKE " & sp.ParameterName)
                Else
                    lstrWhere.Add("[" & sp.ParameterName.Trim("@"c) _
                        & "] = " & sp.ParameterName)
                End If
            Next
            If lstrWhere.Count > 0 Then
                ' All conditions are combined with AND, whichever operator each one uses.
                strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If
            Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.AddRange(aspParams)
                Using da As New SqlClient.SqlDataAdapter(cmCommand)
                    Dim dsDimension As New clsDsDimension
                    da.Fill(dsDimension, "Dimension")
                    Return dsDimension
                End Using
            End Using
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDimension.GetDataSet: Error retrieving data from " _
                & "table ""Dimension"": " _
                & Ex.Message, Ex)
        End Try
    End Function

    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
                            ByVal scConnection As SqlClient.SqlConnection, _
                                ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                                As clsDsDimension
        ' Data set counterpart of GetDataTableLikeSort: per-parameter LIKE or =, then the caller's
        ' ORDER BY.
        Try
            Dim lstrWhere As New Generic.List(Of String)
            Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension]"
            Dim sp As SqlClient.SqlParameter
            For Each sp In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                        & sp.ParameterName)
                End If
                ' The runtime type of the value decides the operator; the parameter's declared
                ' SqlDbType plays no part.
                If TypeOf sp.Value Is String Then
                    lstrWhere.Add("[" & sp.ParameterName.Trim("@"c) _
                        & "] LIKE " & sp.ParameterName)
                Else
                    lstrWhere.Add("[" & sp.ParameterName.Trim("@"c) _
                        & "] = " & sp.ParameterName)
                End If
            Next
            If lstrWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If
            ' Placed after the WHERE clause so the statement keeps SQL's required clause order.
            strSql &= " ORDER BY " & strOrderBy
            Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.AddRange(aspParams)
                Using da As New SqlClient.SqlDataAdapter(cmCommand)
                    Dim dsDimension As New clsDsDimension
                    da.Fill(dsDimension, "Dimension")
                    Return dsDimension
                End Using
            End Using
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDimension.GetDataSet: Error retrieving data from " _
                & "table ""Dimension"": " _
                & Ex.Message, Ex)
        End Try
    End Function

    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
                            ByVal intId As Integer) _
                    As clsDsDimension
        ' Returns the rows with the given Id inside a clsDsDimension. When nothing matches, the
        ' "Dimension" table in the data set is empty.
        Try
            Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension] " _
                & "WHERE [Id] = @Id"
            Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                cmCommand.CommandTimeout = 15
                ' Infers an int SQL parameter from intId to fill the @Id placeholder.
                cmCommand.Parameters.AddWithValue("@Id", intId)
                Using da As New SqlClient.SqlDataAdapter(cmCommand)
                    Dim dsDimension As New clsDsDimension
                    da.Fill(dsDimension, "Dimension")
                    Return dsDimension
                End Using
            End Using
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDimension.GetDataSet: Error retrieving data from " _
                & "table ""Dimension"": " _
                & Ex.Message, Ex)
        End Try
    End Function

    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                            ByVal scConnection As SqlClient.SqlConnection, _
                            ByVal intId As Integer) _
                    As clsDsDimension
        ' Applies the Id filter and then strOrderBy, returning a clsDsDimension.
        Try
            Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] FROM [Dimension] " _
                & "WHERE [Id] = @Id" _
                & " ORDER BY " & strOrderBy
            Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                cmCommand.CommandTimeout = 15
                cmCommand.Parameters.AddWithValue("@Id", intId)
                Using da As New SqlClient.SqlDataAdapter(cmCommand)
                    Dim dsDimension As New clsDsDimension
                    ' Fill places the rows in the data set's "Dimension" table, as in the other
                    ' data set methods.
                    da.Fill(dsDimension, "Dimension")
                    Return dsDimension
                End Using
            End Using
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbDimension.GetDataSet: Error retrieving data from " _
                & "table ""Dimension"": " _
                & Ex.Message, Ex)
        End Try
    End Function

#End Region

End Class
