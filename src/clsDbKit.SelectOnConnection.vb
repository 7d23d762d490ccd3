' Builds and runs SELECT queries against the Kit table over a connection the caller supplies, and
' returns the columns ID, KitItemID, ComponentItemID, Quantity and DBTimeStamp either as a
' clsDtKit table or inside a clsDsKit data set. The filtered overloads turn each SqlParameter name
' into a column test and join the tests with AND, so each parameter name must match a column. The
' Like variants test string values with LIKE instead of equality, and two overloads filter on an
' integer ID alone. The Sort variants first check the caller's ORDER BY text with
' IsValidKitOrderBy and then append it as written. Every query method wraps its failures,
' including its own validation errors, in an ApplicationException whose message starts with a
' GetDataTable or GetDataSet prefix.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbKit

#Region " Methods:Shared "

#Region " Table 'Kit' "

    ''' <summary>
    ''' Every Sort method passes its ORDER BY text through this check, because that text is joined
    ''' into the SQL rather than passed as a parameter. The pattern allows one or more
    ''' comma-separated items. Each item is a name made of word characters, optionally bracketed and
    ''' dot-qualified, followed by an optional ASC or DESC in any case. For example "[Quantity]
    ''' DESC, Kit.ID asc" matches. An empty or blank string fails because at least one name is
    ''' required, and text containing a quote, semicolon, parenthesis or operator also fails.
    ''' </summary>
    Private Shared Function IsValidKitOrderBy(ByVal strOrderBy As String) As Boolean
        ' Accept only column names, optionally bracketed or qualified, each with an optional ASC/DESC
        Return Regex.IsMatch(strOrderBy, "^\s*\[?\w+\]?(\.\[?\w+\]?)*(\s+(ASC|DESC))?\s*(,\s*\[?\w+\]?(\.\[?\w+\]?)*(\s+(ASC|DESC))?\s*)*$", RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' Returns the Kit rows whose columns equal the given parameter values; with no parameters the
    ''' WHERE clause is left out and every row comes back. Each parameter name, minus its "@", is
    ''' used as the column name, so a name that is not a Kit column makes the server reject the
    ''' query, and that error reaches the caller wrapped by the Catch below.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtKit
        Try
            ' Build SQL Statement, including parameters for filtering data
            Dim arsFilter As New List(Of String)
            ' The column list is fixed and matches every other query in this file, so the filled
            ' result gets the same five columns whatever filter or sort is applied.
            Dim sSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit]"

            ' Names are checked while the filter is built, so a bad name stops the method before
            ' any command is created or the database is reached.
            For Each spParam As SqlParameter In aspParams
                ' Enforce leading "@" in parameter name, as we need to use them in the filter string
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This is raised inside the Try, so the caller receives it wrapped by the
                    ' general Catch, for example "clsDbKit.GetDataTable: Error retrieving data
                    ' from table "Kit": Parameter name missing leading '@'. Parameter: KitItemID".
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim removes "@" from both ends of the name, so "@KitItemID" produces
                ' "[KitItemID] = @KitItemID"; one name serves as both the bracketed column and the
                ' placeholder that the attached parameter fills.
                arsFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If arsFilter.Count > 0 Then
                ' Join puts AND between the tests, so "@KitItemID" and "@Quantity" give "... FROM
                ' [Kit] WHERE [KitItemID] = @KitItemID AND [Quantity] = @Quantity", and a row must
                ' match every supplied value.
                sSQL &= " WHERE " & Join(arsFilter.ToArray, " AND ")
            End If

            ' Run database query
            Using scmdCommand As New SqlCommand(sSQL, scConnection)
                ' The value is in seconds and is shorter than the SqlCommand default of 30; a
                ' query that runs longer raises a timeout, which is reported through the wrapped
                ' ApplicationException.
                scmdCommand.CommandTimeout = 15
                ' These are the same SqlParameter objects the filter text was built from, so each
                ' placeholder in the statement has a matching value.
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scmdCommand)
                    Dim dt As New clsDtKit
                    ' Fill opens the connection if it is closed and closes it again afterwards; an
                    ' already open connection is used and left open, so a caller can run several
                    ' of these queries on one open connection.
                    sdaDataAdapter.Fill(dt)
                    ' The table is returned through the function name; the Using blocks then
                    ' dispose only the adapter and the command, and the filled table goes back to
                    ' the caller.
                    GetDataTable = dt
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged, so it is not wrapped into an
            ' ApplicationException as every other failure is.
            Throw

        Catch ex As Exception
            ' Trap any errors
            Throw New ApplicationException("clsDbKit.GetDataTable: Error retrieving data from table ""Kit"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Uses the same equality filter as GetDataTable, plus an optional ORDER BY. Passing Nothing
    ''' for strOrderBy skips both the check and the clause and gives the unsorted result.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtKit
        Try
            ' The check runs before any SQL is built because the sort text is appended without
            ' parameters; a rejected value reaches the caller as "Invalid sort order: ..." inside
            ' the ApplicationException from the Catch below.
            If strOrderBy IsNot Nothing AndAlso Not IsValidKitOrderBy(strOrderBy) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            ' Build SQL Statement, including parameters for filtering data
            Dim arsFilter As New List(Of String)
            Dim sSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit]"

            For Each spParam As SqlParameter In aspParams
                ' Enforce leading "@" in parameter name, as we need to use them in the filter string
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                arsFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If arsFilter.Count > 0 Then
                sSQL &= " WHERE " & Join(arsFilter.ToArray, " AND ")
            End If

            If strOrderBy IsNot Nothing Then
                ' The clause is appended after WHERE, as SQL requires, so "Quantity DESC" with one
                ' parameter yields "... WHERE [KitItemID] = @KitItemID ORDER BY Quantity DESC".
                sSQL &= " ORDER BY " & strOrderBy
            End If

            ' Run database query
            Using scmdCommand As New SqlCommand(sSQL, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scmdCommand)
                    Dim dt As New clsDtKit
                    sdaDataAdapter.Fill(dt)
                    GetDataTableSort = dt
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Trap any errors
            Throw New ApplicationException("clsDbKit.GetDataTable: Error retrieving data from table ""Kit"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Works like the equality-filter overload, except that string-valued parameters are tested
    ''' with LIKE, so callers can put SQL wildcards such as "%" and "_" in the value itself.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtKit
        Try
            ' Build SQL Statement, including parameters for filtering data
            Dim arsFilter As New List(Of String)
            Dim sSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit]"

            For Each spParam As SqlParameter In aspParams
                ' Enforce leading "@" in parameter name, as we need to use them in the filter string
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The choice depends on the runtime type of Value, not on SqlDbType, so a
                ' parameter holding Nothing or DBNull.Value falls to the equality branch even when
                ' it is meant for a text column.
                If TypeOf spParam.Value Is String Then
                    ' With "@KitItemID" holding "AB%", this yields "[KitItemID] LIKE @KitItemID",
                    ' which matches every KitItemID that starts with AB.
                    arsFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Numbers, dates and other non-string values keep the exact-match test, so
                    ' "@KitItemID" = "AB%" together with "@Quantity" = 2 gives "[KitItemID] LIKE
                    ' @KitItemID AND [Quantity] = @Quantity".
                    arsFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If arsFilter.Count > 0 Then
                sSQL &= " WHERE " & Join(arsFilter.ToArray, " AND ")
            End If

            ' Run database query
            Using scmdCommand As New SqlCommand(sSQL, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scmdCommand)
                    Dim dt As New clsDtKit
                    sdaDataAdapter.Fill(dt)
                    GetDataTableLike = dt
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Trap any errors
            Throw New ApplicationException("clsDbKit.GetDataTable: Error retrieving data from table ""Kit"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the LIKE filtering of GetDataTableLike with the checked ORDER BY of
    ''' GetDataTableSort, placing WHERE first and ORDER BY after it.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtKit
        Try
            If strOrderBy IsNot Nothing AndAlso Not IsValidKitOrderBy(strOrderBy) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            ' Build SQL Statement, including parameters for filtering data
            Dim arsFilter As New List(Of String)
            Dim sSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit]"

            For Each spParam As SqlParameter In aspParams
                ' Enforce leading "@" in parameter name, as we need to use them in the filter string
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    arsFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arsFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If arsFilter.Count > 0 Then
                sSQL &= " WHERE " & Join(arsFilter.ToArray, " AND ")
            End If

            ' Nothing here means unsorted; an empty string never reaches this line because
            ' IsValidKitOrderBy rejects it above.
            If strOrderBy IsNot Nothing Then sSQL &= " ORDER BY " & strOrderBy

            ' Run database query
            Using scmdCommand As New SqlCommand(sSQL, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scmdCommand)
                    Dim dt As New clsDtKit
                    sdaDataAdapter.Fill(dt)
                    GetDataTableLikeSort = dt
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Trap any errors
            Throw New ApplicationException("clsDbKit.GetDataTable: Error retrieving data from table ""Kit"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' This overload is chosen when an Integer is passed instead of SqlParameters. It filters on
    ''' the ID column alone and returns an empty table when no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtKit
        Try
            ' Build SQL Statement, including parameters for filtering data
            Dim sSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit] WHERE [ID] = @ID"

            ' Run database query
            Using scmdCommand As New SqlCommand(sSQL, scConnection)
                scmdCommand.CommandTimeout = 15
                ' AddWithValue infers the parameter type from the Integer argument, so the query
                ' text stays the same and only the value changes between calls.
                scmdCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlDataAdapter(scmdCommand)
                    Dim dt As New clsDtKit
                    sdaDataAdapter.Fill(dt)
                    GetDataTable = dt
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Trap any errors
            Throw New ApplicationException("clsDbKit.GetDataTable: Error retrieving data from table ""Kit"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Uses the same ID filter as the overload above, with the optional checked ORDER BY appended
    ''' after the fixed WHERE by an inline If; Nothing leaves the statement the same as the unsorted
    ''' ID query.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtKit
        Try
            If strOrderBy IsNot Nothing AndAlso Not IsValidKitOrderBy(strOrderBy) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            ' Build SQL Statement, including parameters for filtering data
            Dim sSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit] WHERE [ID] = @ID" & If(strOrderBy IsNot Nothing, " ORDER BY " & strOrderBy, "")

            ' Run database query
            Using scmdCommand As New SqlCommand(sSQL, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlDataAdapter(scmdCommand)
                    Dim dt As New clsDtKit
                    sdaDataAdapter.Fill(dt)
                    GetDataTableSort = dt
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Trap any errors
            Throw New ApplicationException("clsDbKit.GetDataTable: Error retrieving data from table ""Kit"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Loads the whole Kit table, with no filter, into a new clsDsKit.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsKit
        Try
            ' Build SQL Statement
            Dim sSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit]"

            ' Run database query
            Using scmdCommand As New SqlCommand(sSQL, scConnection)
                scmdCommand.CommandTimeout = 15
                Using sdaDataAdapter As New SqlDataAdapter(scmdCommand)
                    Dim ds As New clsDsKit
                    ' Fill targets the data set table named "Kit": rows go into an existing table
                    ' of that name, or the adapter creates one, so the result is read through that
                    ' name.
                    sdaDataAdapter.Fill(ds, "Kit")
                    GetDataSet = ds
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Trap any errors
            Throw New ApplicationException("clsDbKit.GetDataSet: Error retrieving data from table ""Kit"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Whole-table variant with the optional checked ORDER BY; no WHERE is built, so the sort
    ''' clause follows FROM directly.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsKit
        Try
            ' This is the same check as in the table methods; a failure is reported through the
            ' GetDataSet-prefixed ApplicationException below.
            If strOrderBy IsNot Nothing AndAlso Not IsValidKitOrderBy(strOrderBy) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            ' Build SQL Statement
            Dim sSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit]" & If(strOrderBy IsNot Nothing, " ORDER BY " & strOrderBy, "")

            ' Run database query
            Using scmdCommand As New SqlCommand(sSQL, scConnection)
                scmdCommand.CommandTimeout = 15
                Using sdaDataAdapter As New SqlDataAdapter(scmdCommand)
                    Dim ds As New clsDsKit
                    sdaDataAdapter.Fill(ds, "Kit")
                    GetDataSetSort = ds
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Trap any errors
            Throw New ApplicationException("clsDbKit.GetDataSet: Error retrieving data from table ""Kit"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Data-set counterpart of the equality-filter GetDataTable; the WHERE text is built the same
    ''' way and only the Fill target differs.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsKit
        Try
            ' Build SQL Statement, including parameters for filtering data
            Dim arsFilter As New List(Of String)
            Dim sSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit]"

            For Each spParam As SqlParameter In aspParams
                ' Enforce leading "@" in parameter name, as we need to use them in the filter string
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' As in the table version, "@ComponentItemID" becomes "[ComponentItemID] =
                ' @ComponentItemID", so each parameter name must be a Kit column with a leading
                ' "@".
                arsFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If arsFilter.Count > 0 Then
                sSQL &= " WHERE " & Join(arsFilter.ToArray, " AND ")
            End If

            ' Run database query
            Using scmdCommand As New SqlCommand(sSQL, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scmdCommand)
                    Dim ds As New clsDsKit
                    sdaDataAdapter.Fill(ds, "Kit")
                    GetDataSet = ds
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Trap any errors
            Throw New ApplicationException("clsDbKit.GetDataSet: Error retrieving data from table ""Kit"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Equality filter plus the optional checked ORDER BY, filling a clsDsKit under the table name
    ''' "Kit".
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsKit
        Try
            If strOrderBy IsNot Nothing AndAlso Not IsValidKitOrderBy(strOrderBy) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            ' Build SQL Statement, including parameters for filtering data
            Dim arsFilter As New List(Of String)
            Dim sSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit]"

            For Each spParam As SqlParameter In aspParams
                ' Enforce leading "@" in parameter name, as we need to use them in the filter string
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                arsFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If arsFilter.Count > 0 Then
                sSQL &= " WHERE " & Join(arsFilter.ToArray, " AND ")
            End If

            ' The clause is added only after the WHERE text is complete, because ORDER BY must
            ' come last in the statement.
            If strOrderBy IsNot Nothing Then sSQL &= " ORDER BY " & strOrderBy

            ' Run database query
            Using scmdCommand As New SqlCommand(sSQL, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scmdCommand)
                    Dim ds As New clsDsKit
                    sdaDataAdapter.Fill(ds, "Kit")
                    GetDataSetSort = ds
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Trap any errors
            Throw New ApplicationException("clsDbKit.GetDataSet: Error retrieving data from table ""Kit"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Data-set counterpart of GetDataTableLike: string values are matched with LIKE and all other
    ''' values with equality.
    ''' </summary>
    Friend Shared Overloads Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsKit
        Try
            ' Build SQL Statement, including parameters for filtering data
            Dim arsFilter As New List(Of String)
            Dim sSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit]"

            For Each spParam As SqlParameter In aspParams
                ' Enforce leading "@" in parameter name, as we need to use them in the filter string
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' This is the same runtime-type test as in the table version, so a parameter meant
                ' for a text column must hold an actual String value to get pattern matching.
                If TypeOf spParam.Value Is String Then
                    arsFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arsFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If arsFilter.Count > 0 Then
                sSQL &= " WHERE " & Join(arsFilter.ToArray, " AND ")
            End If

            ' Run database query
            Using scmdCommand As New SqlCommand(sSQL, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scmdCommand)
                    Dim ds As New clsDsKit
                    sdaDataAdapter.Fill(ds, "Kit")
                    GetDataSetLike = ds
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Trap any errors
            Throw New ApplicationException("clsDbKit.GetDataSet: Error retrieving data from table ""Kit"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' LIKE filtering plus the optional checked ORDER BY, filled into a clsDsKit under the table
    ''' name "Kit".
    ''' </summary>
    Friend Shared Overloads Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsKit
        Try
            If strOrderBy IsNot Nothing AndAlso Not IsValidKitOrderBy(strOrderBy) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            ' Build SQL Statement, including parameters for filtering data
            Dim arsFilter As New List(Of String)
            Dim sSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit]"

            For Each spParam As SqlParameter In aspParams
                ' Enforce leading "@" in parameter name, as we need to use them in the filter string
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    arsFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    arsFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If arsFilter.Count > 0 Then
                sSQL &= " WHERE " & Join(arsFilter.ToArray, " AND ")
            End If

            ' This single-line If has the same effect as the block form used elsewhere: the clause
            ' is added only when a sort was given.
            If strOrderBy IsNot Nothing Then sSQL &= " ORDER BY " & strOrderBy

            ' Run database query
            Using scmdCommand As New SqlCommand(sSQL, scConnection)
                scmdCommand.CommandTimeout = 15
                scmdCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scmdCommand)
                    Dim ds As New clsDsKit
                    sdaDataAdapter.Fill(ds, "Kit")
                    GetDataSetLikeSort = ds
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Trap any errors
            Throw New ApplicationException("clsDbKit.GetDataSet: Error retrieving data from table ""Kit"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Data-set form of the ID lookup; the "Kit" table in the returned set is empty when no row has
    ''' that ID.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsKit
        Try
            ' Build SQL Statement, including parameters for filtering data
            Dim sSQL As String = "SELECT [ID], [KitItemID], [ComponentItemID], [Quantity], [DBTimeStamp] FROM [Kit] WHERE [ID] = @ID"

            ' Run database query
            Using scmdCommand As New SqlCommand(sSQL, scConnection)
                scmdCommand.CommandTimeout = 15
                ' This placeholder name must match the "@ID" written into the statement above; if
                ' one changes without the other, the server reports an undeclared variable.
                scmdCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As New SqlDataAdapter(scmdCommand)
                    Dim ds As New clsDsKit
                    sdaDataAdapter.Fill(ds, "Kit")
                    GetDataSet = ds
                End Using
            End Using
        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Trap any errors
            Throw New ApplicationException("clsDbKit.GetDataSet: Error retrieving data from table ""Kit"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#End Region

End Class
