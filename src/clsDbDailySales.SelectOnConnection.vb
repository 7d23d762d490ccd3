' Reads rows of the DailySales table through a SqlConnection supplied by the caller and returns
' them as a single typed row, a typed table or a typed data set. Every query selects the same
' seven columns. The variants differ only in an optional filter, built either from a fixed ID or
' from named SqlParameter objects whose names also serve as column names, and in an optional ORDER
' BY that ValidateOrderBy checks first. Each method builds its own command with a 15-second
' timeout and loads rows through a SqlDataAdapter, which opens a closed connection and closes it
' again afterwards but leaves an already open one open. Any failure other than a thread abort
' reaches the caller as an ApplicationException wrapping the original error, and that includes
' validation failures raised inside the Try blocks.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Threading

Partial Friend NotInheritable Class clsDbDailySales

    ''' <summary>
    ''' Checks that an ORDER BY clause holds only column names with an optional ASC or DESC.
    ''' </summary>
    Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String

        ' Pattern for one ORDER BY term: a bracketed name or a run of word characters, optionally
        ' followed by a dot and a second such name, then optional whitespace and ASC or DESC. For
        ' example, "ID", "[Date] DESC" and "d.[Total] asc" each match a single term, the last
        ' because the match ignores case.
        Const sTerm As String = "(\[[^\]]+\]|\w+)(\.(\[[^\]]+\]|\w+))?(\s+(ASC|DESC))?"

        ' The whole string must be one or more terms separated by commas, with only whitespace
        ' around them. So "[StoreID], [Date] DESC" passes, while an empty string, "Total + 1" or a
        ' trailing comma fails. Names are not checked against the table's real columns, so an
        ' unknown name passes here and fails at the server.
        If strOrderBy Is Nothing OrElse _
         Not Regex.IsMatch(strOrderBy, "^\s*" & sTerm & "(\s*,\s*" & sTerm & ")*\s*$", RegexOptions.IgnoreCase) Then
            ' Every caller invokes this inside its Try block, so this exception reaches their
            ' callers wrapped in a second ApplicationException, with this one as its
            ' InnerException. For Nothing the message ends right after the colon.
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        End If

        ' The input is returned unchanged, with its original spacing and case, and callers
        ' concatenate it directly into the SQL text.
        Return strOrderBy

    End Function

#Region " Methods - Static - [DailySales] By LIKE "

    ''' <summary>
    ''' Returns a record of type <see cref="clsDrDailySales" />.
    ''' </summary>
    ''' <param name="scConnection">The <see cref="SqlConnection" /> to use when retrieving data.</param>
    ''' <param name="aspParams">An array of <see cref="SqlParameter" /> containing criteria.</param>
    ''' <returns>A record of type <see cref="clsDrDailySales" /></returns>
    ''' <remarks>
    ''' Retrieves a record from table "DailySales" using an arbitrary SELECT WHERE built from parameters passed in with field names as the
    ''' parameter name preceded by a '@'.
    ''' </remarks>
    Friend Shared Function GetDataRowLike( _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDrDailySales

        ' Stays Nothing when no row matches, and that is what the caller receives for "not found".
        Dim drRecord As clsDrDailySales = Nothing

        Try

            ' Build the WHERE clause
            Dim lstWhere As New List(Of String)

            ' The same seven-column list is repeated in every query in this class, and the rows
            ' are loaded into clsDtDailySales under these names.
            Dim sSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            ' Each parameter becomes one condition. With an empty parameter array the loop adds
            ' nothing, so no WHERE is appended and the query reads the whole table.
            For Each spParam As SqlParameter In aspParams

                ' The parameter name doubles as the column name, so it must begin with '@' to also
                ' work as a SQL variable in the condition.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' After the '@' only letters, digits and underscores may follow. This keeps the
                ' bracketed column name built below free of spaces, brackets and punctuation;
                ' "@Store ID" and "@a]b" are rejected.
                If Not Regex.IsMatch(spParam.ParameterName, "^@\w+$") Then
                    Throw New ApplicationException("Invalid parameter name. Parameter: " & spParam.ParameterName)
                End If

                ' The runtime type of the value picks the operator. A String value gets LIKE, so
                ' %, _ and [ inside it act as pattern characters: @Type = "Sale%" gives "[Type]
                ' LIKE @Type". Any other value, such as an Integer for @StoreID, gives "[StoreID]
                ' = @StoreID". Nothing and DBNull are not Strings, so they take the equality
                ' branch.
                If TypeOf spParam.Value Is String Then
                    ' Trim strips the '@' to leave the column name; the regex check above ensures
                    ' the '@' appears only at the start.
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            ' Add the WHERE clause to the SQL
            If lstWhere.Count > 0 Then sSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' With the two parameters from the example above, the text now ends in " WHERE [Type]
            ' LIKE @Type AND [StoreID] = @StoreID". All conditions are joined with AND, so a row
            ' must satisfy every one of them.
            Using cmdRecord As New SqlCommand(sSQL, scConnection)

                ' Number of seconds the server has to run the query before the command throws a
                ' timeout, which is wrapped below like any other error.
                cmdRecord.CommandTimeout = 15

                ' The parameter objects named in the WHERE text are attached here, so their values
                ' travel separately from the SQL. A SqlParameter that already belongs to another
                ' command's collection is rejected, so callers need fresh parameter objects for
                ' each call.
                cmdRecord.Parameters.AddRange(aspParams)

                Using daRecord As New SqlDataAdapter(cmdRecord)

                    Using dtRecordSet As New clsDtDailySales

                        ' Fill runs the query and loads every matching row, not just the first.
                        daRecord.Fill(dtRecordSet)

                        If dtRecordSet.Rows.Count > 0 Then
                            ' Only the first loaded row is returned. With no ORDER BY, the server
                            ' decides which of several matches comes first. The cast relies on
                            ' clsDtDailySales creating rows of type clsDrDailySales.
                            drRecord = DirectCast(dtRecordSet.Rows(0), clsDbDailySales.clsDrDailySales)
                        End If

                    End Using

                End Using

            End Using

        Catch ex As ThreadAbortException

            ' Rethrown bare so a thread abort keeps its own type and stack trace instead of being
            ' wrapped like the errors below.
            Throw

        Catch ex As Exception

            ' Every other failure, including the parameter-name checks above, is wrapped with the
            ' table name and the original message; the original exception stays available as
            ' InnerException.
            Throw New ApplicationException( _
             "clsDbDailySales.GetDataRow: Error retrieving data from table ""DailySales"": " & ex.Message, ex)

        End Try

        Return drRecord

    End Function

#End Region

    ''' <summary>
    ''' Looks up a single row by ID. Returns Nothing when no row has that ID, and the first loaded
    ''' row if several share it.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDrDailySales

        Dim drRecord As clsDrDailySales = Nothing

        Try

            Dim sSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales] WHERE [ID] = @ID"

            Using cmdRecord As New SqlCommand(sSQL, scConnection)

                cmdRecord.CommandTimeout = 15

                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                cmdRecord.Parameters.AddWithValue("@ID", intID)

                Using daRecord As New SqlDataAdapter(cmdRecord)

                    Using dtRecordSet As New clsDtDailySales

                        daRecord.Fill(dtRecordSet)

                        If dtRecordSet.Rows.Count > 0 Then
                            drRecord = DirectCast(dtRecordSet.Rows(0), clsDbDailySales.clsDrDailySales)
                        End If

                    End Using

                End Using

            End Using

        Catch ex As ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbDailySales.GetDataRow: Error retrieving data from table ""DailySales"": " & ex.Message, ex)

        End Try

        Return drRecord

    End Function

    ''' <summary>
    ''' Returns the whole table, unfiltered and in no particular order. An empty table gives an
    ''' empty clsDtDailySales rather than Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtDailySales

        ' Not assigned at declaration. Every Catch below throws, so the Return is reached only
        ' after the assignment inside the Try.
        Dim dtRecordSet As clsDtDailySales

        Try

            Dim sSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            Using cmdRecord As New SqlCommand(sSQL, scConnection)

                cmdRecord.CommandTimeout = 15

                Using daRecord As New SqlDataAdapter(cmdRecord)

                    dtRecordSet = New clsDtDailySales

                    daRecord.Fill(dtRecordSet)

                End Using

            End Using

        Catch ex As ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbDailySales.GetDataTable: Error retrieving data from table ""DailySales"": " & ex.Message, ex)

        End Try

        Return dtRecordSet

    End Function

    ''' <summary>
    ''' Returns the whole table in the order given by strOrderBy, for example "[Date] DESC,
    ''' [StoreID]".
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtDailySales

        Dim dtRecordSet As clsDtDailySales

        Try

            ' ValidateOrderBy runs before the command is created, so a rejected clause never
            ' reaches the server.
            Dim sSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales] ORDER BY " & ValidateOrderBy(strOrderBy)

            Using cmdRecord As New SqlCommand(sSQL, scConnection)

                cmdRecord.CommandTimeout = 15

                Using daRecord As New SqlDataAdapter(cmdRecord)

                    dtRecordSet = New clsDtDailySales

                    daRecord.Fill(dtRecordSet)

                End Using

            End Using

        Catch ex As ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbDailySales.GetDataTable: Error retrieving data from table ""DailySales"": " & ex.Message, ex)

        End Try

        Return dtRecordSet

    End Function

    ''' <summary>
    ''' Returns a <see cref="clsDtDailySales" />.
    ''' </summary>
    ''' <param name="scConnection">The <see cref="SqlConnection" /> to use when retrieving data.</param>
    ''' <param name="aspParams">An array of <see cref="SqlParameter" /> containing criteria.</param>
    ''' <returns>A record of type <see cref="clsDtDailySales" /></returns>
    ''' <remarks>
    ''' Retrieves a record from table "DailySales" using an arbitrary SELECT WHERE built from parameters passed in with field names as the
    ''' parameter name preceded by a '@'.
    ''' </remarks>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDtDailySales

        ' Unlike GetDataTableLike, this overload filters by equality only.
        Dim dtRecordSet As clsDtDailySales

        Try

            ' Build the WHERE clause
            Dim lstWhere As New List(Of String)

            Dim sSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                If Not Regex.IsMatch(spParam.ParameterName, "^@\w+$") Then
                    Throw New ApplicationException("Invalid parameter name. Parameter: " & spParam.ParameterName)
                End If

                ' A String value is compared with "=", so "Sale%" matches only that literal text
                ' and % has no pattern meaning.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            ' Add the WHERE clause to the SQL
            If lstWhere.Count > 0 Then sSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdRecord As New SqlCommand(sSQL, scConnection)

                cmdRecord.CommandTimeout = 15

                cmdRecord.Parameters.AddRange(aspParams)

                Using daRecord As New SqlDataAdapter(cmdRecord)

                    dtRecordSet = New clsDtDailySales

                    daRecord.Fill(dtRecordSet)

                End Using

            End Using

        Catch ex As ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbDailySales.GetDataTable: Error retrieving data from table ""DailySales"": " & ex.Message, ex)

        End Try

        Return dtRecordSet

    End Function

    ''' <summary>
    ''' Filters with the equality conditions built from the parameters, then sorts by the validated
    ''' strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDtDailySales

        Dim dtRecordSet As clsDtDailySales

        Try

            ' Build the WHERE clause
            Dim lstWhere As New List(Of String)

            Dim sSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                If Not Regex.IsMatch(spParam.ParameterName, "^@\w+$") Then
                    Throw New ApplicationException("Invalid parameter name. Parameter: " & spParam.ParameterName)
                End If

                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            ' Add the WHERE clause to the SQL
            If lstWhere.Count > 0 Then sSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' SQL requires ORDER BY after WHERE, so it is appended only once the WHERE clause is
            ' in place. With no parameters, the text goes straight from FROM to ORDER BY.
            sSQL &= " ORDER BY " & ValidateOrderBy(strOrderBy)

            Using cmdRecord As New SqlCommand(sSQL, scConnection)

                cmdRecord.CommandTimeout = 15

                cmdRecord.Parameters.AddRange(aspParams)

                Using daRecord As New SqlDataAdapter(cmdRecord)

                    dtRecordSet = New clsDtDailySales

                    daRecord.Fill(dtRecordSet)

                End Using

            End Using

        Catch ex As ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbDailySales.GetDataTable: Error retrieving data from table ""DailySales"": " & ex.Message, ex)

        End Try

        Return dtRecordSet

    End Function

#Region " Methods - Static - [DailySales] By LIKE "

    ''' <summary>
    ''' Returns a <see cref="clsDtDailySales" />.
    ''' </summary>
    ''' <param name="scConnection">The <see cref="SqlConnection" /> to use when retrieving data.</param>
    ''' <param name="aspParams">An array of <see cref="SqlParameter" /> containing criteria.</param>
    ''' <returns>A record of type <see cref="clsDtDailySales" /></returns>
    ''' <remarks>
    ''' Retrieves a record from table "DailySales" using an arbitrary SELECT WHERE built from parameters passed in with field names as the
    ''' parameter name preceded by a '@'.
    ''' </remarks>
    Friend Shared Overloads Function GetDataTableLike( _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDtDailySales

        ' Returns every matching row rather than only the first, as GetDataRowLike does. The
        ' operator for each parameter is chosen by the type of its value.
        Dim dtRecordSet As clsDtDailySales

        Try

            ' Build the WHERE clause
            Dim lstWhere As New List(Of String)

            Dim sSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                If Not Regex.IsMatch(spParam.ParameterName, "^@\w+$") Then
                    Throw New ApplicationException("Invalid parameter name. Parameter: " & spParam.ParameterName)
                End If

                ' String values become LIKE patterns and all other values become equality tests,
                ' so a caller can mix "Sale%" for Type with an Integer for StoreID in one call.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            ' Add the WHERE clause to the SQL
            If lstWhere.Count > 0 Then sSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdRecord As New SqlCommand(sSQL, scConnection)

                cmdRecord.CommandTimeout = 15

                cmdRecord.Parameters.AddRange(aspParams)

                Using daRecord As New SqlDataAdapter(cmdRecord)

                    dtRecordSet = New clsDtDailySales

                    daRecord.Fill(dtRecordSet)

                End Using

            End Using

        Catch ex As ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbDailySales.GetDataTable: Error retrieving data from table ""DailySales"": " & ex.Message, ex)

        End Try

        Return dtRecordSet

    End Function

    ''' <summary>
    ''' LIKE-style filtering as in GetDataTableLike, plus a validated ORDER BY that fixes the order
    ''' of the returned rows.
    ''' </summary>
    Friend Shared Overloads Function GetDataTableLikeSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDtDailySales

        Dim dtRecordSet As clsDtDailySales

        Try

            ' Build the WHERE clause
            Dim lstWhere As New List(Of String)

            Dim sSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                If Not Regex.IsMatch(spParam.ParameterName, "^@\w+$") Then
                    Throw New ApplicationException("Invalid parameter name. Parameter: " & spParam.ParameterName)
                End If

                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If

            Next

            ' Add the WHERE clause to the SQL
            If lstWhere.Count > 0 Then sSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Validation happens after the WHERE text is built but before any command exists, so a
            ' bad clause stops the call before anything is sent to the server.
            sSQL &= " ORDER BY " & ValidateOrderBy(strOrderBy)

            Using cmdRecord As New SqlCommand(sSQL, scConnection)

                cmdRecord.CommandTimeout = 15

                cmdRecord.Parameters.AddRange(aspParams)

                Using daRecord As New SqlDataAdapter(cmdRecord)

                    dtRecordSet = New clsDtDailySales

                    daRecord.Fill(dtRecordSet)

                End Using

            End Using

        Catch ex As ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbDailySales.GetDataTable: Error retrieving data from table ""DailySales"": " & ex.Message, ex)

        End Try

        Return dtRecordSet

    End Function

#End Region

    ''' <summary>
    ''' Returns the ID match as a table rather than a row; the table has zero rows when no ID
    ''' matches.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtDailySales

        Dim dtRecordSet As clsDtDailySales

        Try

            Dim sSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales] WHERE [ID] = @ID"

            Using cmdRecord As New SqlCommand(sSQL, scConnection)

                cmdRecord.CommandTimeout = 15

                cmdRecord.Parameters.AddWithValue("@ID", intID)

                Using daRecord As New SqlDataAdapter(cmdRecord)

                    dtRecordSet = New clsDtDailySales

                    daRecord.Fill(dtRecordSet)

                End Using

            End Using

        Catch ex As ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbDailySales.GetDataTable: Error retrieving data from table ""DailySales"": " & ex.Message, ex)

        End Try

        Return dtRecordSet

    End Function

    ''' <summary>
    ''' The ORDER BY only changes the result when more than one row shares the ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtDailySales

        Dim dtRecordSet As clsDtDailySales

        Try

            ' The validated sort clause follows the fixed "WHERE [ID] = @ID" filter.
            Dim sSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales] WHERE [ID] = @ID ORDER BY " & ValidateOrderBy(strOrderBy)

            Using cmdRecord As New SqlCommand(sSQL, scConnection)

                cmdRecord.CommandTimeout = 15

                cmdRecord.Parameters.AddWithValue("@ID", intID)

                Using daRecord As New SqlDataAdapter(cmdRecord)

                    dtRecordSet = New clsDtDailySales

                    daRecord.Fill(dtRecordSet)

                End Using

            End Using

        Catch ex As ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbDailySales.GetDataTable: Error retrieving data from table ""DailySales"": " & ex.Message, ex)

        End Try

        Return dtRecordSet

    End Function

    ''' <summary>
    ''' Returns the whole table inside a typed data set instead of a bare table.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsDailySales

        Dim dsRecordSet As clsDsDailySales

        Try

            Dim sSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            Using cmdRecord As New SqlCommand(sSQL, scConnection)

                cmdRecord.CommandTimeout = 15

                Using daRecord As New SqlDataAdapter(cmdRecord)

                    dsRecordSet = New clsDsDailySales

                    ' Passing "DailySales" as the source table name makes Fill load the rows into
                    ' the data set's table of that name, creating it if the data set does not
                    ' already have one.
                    daRecord.Fill(dsRecordSet, "DailySales")

                End Using

            End Using

        Catch ex As ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbDailySales.GetDataSet: Error retrieving data from table ""DailySales"": " & ex.Message, ex)

        End Try

        Return dsRecordSet

    End Function

    ''' <summary>
    ''' Same as GetDataSet, with rows ordered by the validated strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsDailySales

        Dim dsRecordSet As clsDsDailySales

        Try

            Dim sSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales] ORDER BY " & ValidateOrderBy(strOrderBy)

            Using cmdRecord As New SqlCommand(sSQL, scConnection)

                cmdRecord.CommandTimeout = 15

                Using daRecord As New SqlDataAdapter(cmdRecord)

                    dsRecordSet = New clsDsDailySales

                    daRecord.Fill(dsRecordSet, "DailySales")

                End Using

            End Using

        Catch ex As ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbDailySales.GetDataSet: Error retrieving data from table ""DailySales"": " & ex.Message, ex)

        End Try

        Return dsRecordSet

    End Function

    ''' <summary>
    ''' Returns a <see cref="clsDsDailySales" />.
    ''' </summary>
    ''' <param name="scConnection">The <see cref="SqlConnection" /> to use when retrieving data.</param>
    ''' <param name="aspParams">An array of <see cref="SqlParameter" /> containing criteria.</param>
    ''' <returns>A <see cref="clsDsDailySales" /></returns>
    ''' <remarks>
    ''' Retrieves a DataSet having table name "DailySales"
    ''' using an arbitrary SELECT WHERE built from parameters passed in with field names as the parameter
    ''' name preceded by a '@'.
    ''' </remarks>
    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDsDailySales

        ' Equality filter built from the parameters, loaded into the "DailySales" table of a new
        ' data set.
        Dim dsRecordSet As clsDsDailySales

        Try

            ' Build the WHERE clause
            Dim lstWhere As New List(Of String)

            Dim sSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                If Not Regex.IsMatch(spParam.ParameterName, "^@\w+$") Then
                    Throw New ApplicationException("Invalid parameter name. Parameter: " & spParam.ParameterName)
                End If

                ' As in GetDataTable, a String value is compared with "=", not LIKE.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            ' Add the WHERE clause to the SQL
            If lstWhere.Count > 0 Then sSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdRecord As New SqlCommand(sSQL, scConnection)

                cmdRecord.CommandTimeout = 15

                cmdRecord.Parameters.AddRange(aspParams)

                Using daRecord As New SqlDataAdapter(cmdRecord)

                    dsRecordSet = New clsDsDailySales

                    daRecord.Fill(dsRecordSet, "DailySales")

                End Using

            End Using

        Catch ex As ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbDailySales.GetDataSet: Error retrieving data from table ""DailySales"": " & ex.Message, ex)

        End Try

        Return dsRecordSet

    End Function

    ''' <summary>
    ''' Equality filter and validated sort combined, with results returned in a data set.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) _
      As clsDsDailySales

        Dim dsRecordSet As clsDsDailySales

        Try

            ' Build the WHERE clause
            Dim lstWhere As New List(Of String)

            Dim sSQL As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                If Not Regex.IsMatch(spParam.ParameterName, "^@\w+$") Then
                    Throw New ApplicationException("Invalid parameter name. Parameter: " & spParam.ParameterName)
                End If

                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            ' Add the WHERE clause to the SQL
            If lstWhere.Count > 0 Then sSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' The sort is appended after the WHERE clause, which may be absent when the parameter
            ' array is empty.
            sSQL &= " ORDER BY " & ValidateOrderBy(strOrderBy)

            Using cmdRecord As New SqlCommand(sSQL, scConnection)

                cmdRecord.CommandTimeout = 15

                cmdRecord.Parameters.AddRange(aspParams)

                Using daRecord As New SqlDataAdapter(cmdRecord)

                    dsRecordSet = New clsDsDailySales

                    ' The rows land in the data set's "DailySales" table, and its order follows
                    ' the ORDER BY above.
                    daRecord.Fill(dsRecordSet, "DailySales")

                End Using

            End Using

        Catch ex As ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
             "clsDbDailySales.GetDataSet: Error retrieving data from table ""DailySales"": " & ex.Message, ex)

        End Try

        Return dsRecordSet

    End Function

End Class
