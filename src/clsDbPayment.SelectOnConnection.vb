' Runs read-only SELECT queries against the Payment table over a connection the caller supplies,
' and returns the results as a typed row, table or dataset. Each method selects the same nine
' columns. Some add a WHERE clause built from the names of the SqlParameter objects passed in,
' where the name without its '@' serves as the column name. Some add an ORDER BY clause, and that
' text must first pass a regular-expression check. A new container is then filled through
' SqlDataAdapter. Parameter values always travel as bound parameters, so only parameter names and
' the checked sort text are pasted into the SQL. Failures other than a thread abort are rethrown
' as ApplicationException with the original as the inner exception. None of the methods opens or
' closes the connection itself: Fill opens a closed connection and closes it again, and it leaves
' an already open one open.
#Region " Option Statements "

Option Strict On
Option Explicit On

#End Region

#Region " Imports "

Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Text.RegularExpressions

#End Region

Partial Friend NotInheritable Class clsDbPayment

    ''' <summary>
    ''' Returns the first matching Payment row, or Nothing when no row matches. A parameter whose
    ''' value is a String is compared with LIKE, so the caller supplies any wildcards. Any other
    ''' value is compared with '='. No ORDER BY is sent, so when several rows match, the server
    ''' decides which one comes first.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrPayment
        Dim drPayment As clsDrPayment = Nothing
        Try
            Dim alstWhere As New Generic.List(Of String)()
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"
            For Each sp As SqlParameter In aspParams
                ' The name has to start with '@' because it is used twice: as the placeholder, and
                ' with '@' trimmed from both ends as the bracketed column name. For example,
                ' "@StoreID" becomes "[StoreID] = @StoreID".
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' The operator depends on the runtime type of Value, not on SqlDbType. A Nothing
                ' or DBNull value is not a String, so it gets '='.
                If TypeOf sp.Value Is String Then
                    alstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    alstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            ' The conditions are joined with AND. For @Comment = "%refund%" and @StoreID = 3, this
            ' appends " WHERE [Comment] LIKE @Comment AND [StoreID] = @StoreID". With no
            ' parameters there is no WHERE, and the first row of the whole table is returned.
            If alstWhere.Count > 0 Then strSQL &= " WHERE " & Join(alstWhere.ToArray(), " AND ")
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' AddRange puts the caller's own SqlParameter objects into this command's
                ' collection. A parameter that already belongs to another collection can't be
                ' added, so pass new parameter objects on each call instead of reusing ones from
                ' an earlier call.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtPayment As New clsDtPayment()
                        sdaAdapter.Fill(dtPayment)
                        ' The cast needs the rows of clsDtPayment to be clsDrPayment. The row is
                        ' picked before the table leaves its Using block, and the row returned
                        ' still belongs to that table.
                        If dtPayment.Rows.Count > 0 Then drPayment = DirectCast(dtPayment.Rows(0), clsDrPayment)
                    End Using
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            ' A thread abort is passed on unchanged, so that the general handler below doesn't
            ' wrap it in an ApplicationException.
            Throw
        Catch ex As Exception
            ' The inner exception is kept, so the original SQL or connection error is still
            ' available to callers.
            Throw New ApplicationException("clsDbPayment.GetDataRow: Error retrieving data from table ""Payment"": " & ex.Message, ex)
        End Try
        Return drPayment
    End Function

    ''' <summary>
    ''' Looks up a single Payment row by exact ID and returns Nothing when no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDrPayment
        Dim drPayment As clsDrPayment = Nothing
        Try
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment] WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtPayment As New clsDtPayment()
                        sdaAdapter.Fill(dtPayment)
                        If dtPayment.Rows.Count > 0 Then drPayment = DirectCast(dtPayment.Rows(0), clsDrPayment)
                    End Using
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.GetDataRow: Error retrieving data from table ""Payment"": " & ex.Message, ex)
        End Try
        Return drPayment
    End Function

    ''' <summary>
    ''' Loads every row of Payment, unfiltered and unsorted, into a new clsDtPayment.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtPayment
        Dim dtPayment As clsDtPayment
        Try
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' The table is only assigned inside the Try. On any failure the method throws,
                    ' so the Return line never sees an unassigned variable.
                    dtPayment = New clsDtPayment()
                    sdaAdapter.Fill(dtPayment)
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.GetDataTable: Error retrieving data from table ""Payment"": " & ex.Message, ex)
        End Try
        Return dtPayment
    End Function

    ''' <summary>
    ''' Loads the whole table sorted by strOrderBy. ORDER BY text can't be sent as a parameter, so
    ''' it is pasted in only after passing the pattern check.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtPayment
        Dim dtPayment As clsDtPayment
        Try
            ' The pattern accepts a comma-separated list of sort items. Each item is either a bare
            ' word or a bracketed name made of word characters and spaces, optionally joined by
            ' dots and optionally followed by ASC or DESC, in any case. "[Time] DESC, ID" passes.
            ' "Amount; DROP" fails on the semicolon. An empty string fails because at least one
            ' item is required. A Nothing value makes IsMatch throw ArgumentNullException, which
            ' the handler below wraps.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment] ORDER BY " & strOrderBy
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtPayment = New clsDtPayment()
                    sdaAdapter.Fill(dtPayment)
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.GetDataTable: Error retrieving data from table ""Payment"": " & ex.Message, ex)
        End Try
        Return dtPayment
    End Function

    ''' <summary>
    ''' Same filtering as GetDataRowLike, except every parameter, strings included, is matched with
    ''' '=', and all matching rows are returned.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPayment
        Dim dtPayment As clsDtPayment
        Try
            Dim alstWhere As New Generic.List(Of String)()
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' For @CashierID = 7, this adds "[CashierID] = @CashierID". Two parameters become
                ' "[A] = @A AND [B] = @B".
                alstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            ' With an empty ParamArray the WHERE is left out, and the whole table is returned, as
            ' in the overload without parameters.
            If alstWhere.Count > 0 Then strSQL &= " WHERE " & Join(alstWhere.ToArray(), " AND ")
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtPayment = New clsDtPayment()
                    sdaAdapter.Fill(dtPayment)
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.GetDataTable: Error retrieving data from table ""Payment"": " & ex.Message, ex)
        End Try
        Return dtPayment
    End Function

    ''' <summary>
    ''' Equality filter plus a sort. SQL needs WHERE to come before ORDER BY, so the conditions are
    ''' appended first and the sort text last.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPayment
        Dim dtPayment As clsDtPayment
        Try
            Dim alstWhere As New Generic.List(Of String)()
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                alstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If alstWhere.Count > 0 Then strSQL &= " WHERE " & Join(alstWhere.ToArray(), " AND ")
            ' Both the parameter-name check and this pattern check throw before any command is
            ' created, so invalid input never reaches the server.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' The same parameter objects that named the WHERE columns supply their values
                ' here, so names and values can't drift apart.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtPayment = New clsDtPayment()
                    sdaAdapter.Fill(dtPayment)
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.GetDataTable: Error retrieving data from table ""Payment"": " & ex.Message, ex)
        End Try
        Return dtPayment
    End Function

    ''' <summary>
    ''' Returns every matching row. String values use LIKE and all other values use '=', following
    ''' the same rules as GetDataRowLike.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPayment
        Dim dtPayment As clsDtPayment
        Try
            Dim alstWhere As New Generic.List(Of String)()
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' With @Comment = "ref%", rows whose Comment starts with "ref" match. With
                ' @Comment = "refund" and no wildcard, LIKE behaves like an exact match.
                If TypeOf sp.Value Is String Then
                    alstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    alstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If alstWhere.Count > 0 Then strSQL &= " WHERE " & Join(alstWhere.ToArray(), " AND ")
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtPayment = New clsDtPayment()
                    sdaAdapter.Fill(dtPayment)
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.GetDataTable: Error retrieving data from table ""Payment"": " & ex.Message, ex)
        End Try
        Return dtPayment
    End Function

    ''' <summary>
    ''' LIKE filtering as in GetDataTableLike, followed by the checked ORDER BY, for example
    ''' "[Amount] DESC".
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPayment
        Dim dtPayment As clsDtPayment
        Try
            Dim alstWhere As New Generic.List(Of String)()
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If TypeOf sp.Value Is String Then
                    alstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    alstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If alstWhere.Count > 0 Then strSQL &= " WHERE " & Join(alstWhere.ToArray(), " AND ")
            ' The sort check runs after the WHERE list is built but before any SQL is sent, so a
            ' bad sort string fails the whole call.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtPayment = New clsDtPayment()
                    sdaAdapter.Fill(dtPayment)
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.GetDataTable: Error retrieving data from table ""Payment"": " & ex.Message, ex)
        End Try
        Return dtPayment
    End Function

    ''' <summary>
    ''' Returns a table rather than a single row. When no row has the ID, the table is empty instead
    ''' of Nothing, unlike GetDataRow.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtPayment
        Dim dtPayment As clsDtPayment
        Try
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment] WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtPayment = New clsDtPayment()
                    sdaAdapter.Fill(dtPayment)
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.GetDataTable: Error retrieving data from table ""Payment"": " & ex.Message, ex)
        End Try
        Return dtPayment
    End Function

    ''' <summary>
    ''' ID lookup with a sort clause. The sort text is checked before the SQL string is put
    ''' together.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtPayment
        Dim dtPayment As clsDtPayment
        Try
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            ' The sort is only applied within the rows whose ID equals @ID.
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment] WHERE [ID] = @ID ORDER BY " & strOrderBy
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dtPayment = New clsDtPayment()
                    sdaAdapter.Fill(dtPayment)
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.GetDataTable: Error retrieving data from table ""Payment"": " & ex.Message, ex)
        End Try
        Return dtPayment
    End Function

    ''' <summary>
    ''' Loads the whole Payment table into a new clsDsPayment rather than a standalone table.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsPayment
        Dim dsPayment As clsDsPayment
        Try
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dsPayment = New clsDsPayment()
                    ' The "Payment" argument makes Fill put the rows into the dataset's table
                    ' named Payment, creating that table if the dataset has none. Callers find the
                    ' data under that name.
                    sdaAdapter.Fill(dsPayment, "Payment")
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.GetDataSet: Error retrieving data from table ""Payment"": " & ex.Message, ex)
        End Try
        Return dsPayment
    End Function

    ''' <summary>
    ''' Same as GetDataSet, but sorted by strOrderBy after the same pattern check used by the table
    ''' methods.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsPayment
        Dim dsPayment As clsDsPayment
        Try
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment] ORDER BY " & strOrderBy
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dsPayment = New clsDsPayment()
                    ' Sorted rows go into the table named Payment, just as in the unsorted
                    ' overload.
                    sdaAdapter.Fill(dsPayment, "Payment")
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.GetDataSet: Error retrieving data from table ""Payment"": " & ex.Message, ex)
        End Try
        Return dsPayment
    End Function

    ''' <summary>
    ''' Dataset form of the equality-filtered query. Every parameter is matched with '=', whatever
    ''' its value type.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsPayment
        Dim dsPayment As clsDsPayment
        Try
            Dim alstWhere As New Generic.List(Of String)()
            Dim strSQL As String = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' The column name comes from the parameter name. An unknown column name gets
                ' through here and fails only on the server, where it is wrapped below.
                alstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If alstWhere.Count > 0 Then strSQL &= " WHERE " & Join(alstWhere.ToArray(), " AND ")
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' The same rule as in the other overloads applies: the caller's parameter objects
                ' join this command's collection, so they should not be reused for another call.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    dsPayment = New clsDsPayment()
                    sdaAdapter.Fill(dsPayment, "Payment")
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.GetDataSet: Error retrieving data from table ""Payment"": " & ex.Message, ex)
        End Try
        Return dsPayment
    End Function

End Class
