' Reads rows of the [Tax] table from the database named by Settings.RmsConnectionString into a new
' clsDtTax or clsDsTax. Each method follows the same path: it builds a SELECT over a fixed column
' list, optionally adds a WHERE clause and an ORDER BY text, and opens its own connection. It then
' runs the command through a SqlDataAdapter and returns the filled result. The parameter-driven
' overloads build each WHERE condition from the SqlParameter names, so the text after '@' must be
' a column of [Tax]. No state is shared between calls, and any failure other than a thread abort
' reaches the caller as an ApplicationException wrapping the original exception.
Imports System.Data.SqlClient
Imports ValtaVio.clsDbTax

Partial Friend NotInheritable Class clsDbTax

#Region "GET data"

#Region "Get data"

    ''' <summary>
    ''' Returns the [Tax] rows whose ID equals intID, sorted by strOrderBy, loaded straight into a
    ''' new clsDtTax instead of a named table of a data set. strOrderBy is pasted into the SQL text
    ''' unchanged, so it must already be a valid ORDER BY list such as "[Code], [Description] DESC".
    ''' An empty string leaves a bare ORDER BY, SQL Server rejects the statement, and the caller
    ''' gets the wrapped ApplicationException.
    ''' </summary>
    Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtTax

        Try
            ' This column list is repeated verbatim in every query of this class. A column added
            ' to or renamed in [Tax] has to be changed in each copy, or the overloads will load
            ' differently shaped results.
            Dim strSql As String = "SELECT " _
                & "[FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] " _
                & "FROM [Tax] " _
                & "WHERE [ID] = @ID " _
                & "ORDER BY " & strOrderBy

            ' The connection is created for this call only and is disposed by Using even when Open
            ' or Fill throws, so nothing stays open between calls.
            Using myConnection As New SqlConnection(Settings.RmsConnectionString)

                myConnection.Open()

                Using myCommand As New SqlCommand(strSql, myConnection)
                    ' CommandTimeout is in seconds. A query running longer than 15 seconds raises
                    ' a SqlException, which the general catch below wraps.
                    myCommand.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int to match the [ID] comparison in the WHERE clause.
                    myCommand.Parameters.AddWithValue("@ID", intID)

                    Using myDataAdapter As New SqlDataAdapter(myCommand)
                        ' Assigning to the function name sets the return value. The object is
                        ' created inside the Using blocks so that Fill loads it while the
                        ' connection is open; if Fill throws, control leaves through the catch and
                        ' nothing is returned.
                        GetDataTableSort = New clsDtTax()
                        ' Fill loads every matching row. When nothing matches, the result is an
                        ' empty object, not Nothing.
                        myDataAdapter.Fill(GetDataTableSort)

                    End Using

                End Using

                ' Closes the connection on success; the enclosing Using would also release it on
                ' both success and failure.
                myConnection.Close()

            End Using
        Catch myException As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged. This catch has to come before the general
            ' Exception catch, which would otherwise match it and wrap it in an
            ' ApplicationException.
            Throw

        Catch myException As Exception
            ' Any other failure, such as a connection error, a SQL syntax error, a timeout or a
            ' fill error, becomes an ApplicationException. Its message prefixes the original text,
            ' and InnerException keeps the original exception for the caller.
            Throw New ApplicationException("clsDbTax.GetDataTable: Error retrieving data from table ""Tax"": " & myException.Message, myException)
        End Try

    End Function

    ''' <summary>
    ''' Loads every row of [Tax], unfiltered and unsorted, into the table named "Tax" inside a new
    ''' clsDsTax. Without an ORDER BY, the row order is whatever SQL Server returns.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsTax

        Try
            Dim strSql As String = "SELECT " _
                & "[FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] " _
                & "FROM [Tax]"

            Using myConnection As New SqlConnection(Settings.RmsConnectionString)

                myConnection.Open()

                Using myCommand As New SqlCommand(strSql, myConnection)
                    myCommand.CommandTimeout = 15

                    Using myDataAdapter As New SqlDataAdapter(myCommand)
                        GetDataSet = New clsDsTax()
                        ' The source-table name "Tax" directs Fill into the data set table of that
                        ' name. If clsDsTax already defines that table, its columns are used;
                        ' otherwise Fill adds the table from the result's schema.
                        myDataAdapter.Fill(GetDataSet, "Tax")

                    End Using

                End Using

                myConnection.Close()

            End Using
        Catch myException As System.Threading.ThreadAbortException
            Throw

        Catch myException As Exception
            Throw New ApplicationException("clsDbTax.GetDataSet: Error retrieving data from table ""Tax"": " & myException.Message, myException)
        End Try

    End Function

    ''' <summary>
    ''' Same query as the parameterless GetDataSet, but with strOrderBy appended verbatim as the
    ''' ORDER BY list, so the caller decides how all rows are sorted.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsTax

        Try
            Dim strSql As String = "SELECT " _
                & "[FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] " _
                & "FROM [Tax] " _
                & "ORDER BY " & strOrderBy

            Using myConnection As New SqlConnection(Settings.RmsConnectionString)

                myConnection.Open()

                Using myCommand As New SqlCommand(strSql, myConnection)
                    myCommand.CommandTimeout = 15

                    Using myDataAdapter As New SqlDataAdapter(myCommand)
                        GetDataSetSort = New clsDsTax()
                        ' The sorted rows are added to the "Tax" table in the order the server
                        ' returns them, so the table's row order reflects strOrderBy.
                        myDataAdapter.Fill(GetDataSetSort, "Tax")

                    End Using

                End Using

                myConnection.Close()

            End Using
        Catch myException As System.Threading.ThreadAbortException
            Throw

        Catch myException As Exception
            Throw New ApplicationException("clsDbTax.GetDataSet: Error retrieving data from table ""Tax"": " & myException.Message, myException)
        End Try

    End Function

#End Region

#Region "Get data by parameter"

    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsTax

        Try
            Dim listFields As New List(Of String)
            Dim strSql As String = "SELECT " _
                & "[FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] " _
                & "FROM [Tax]"

            For Each myParam As SqlParameter In aspParams
                ' The name must start with '@' because the same name serves both as the
                ' placeholder in the SQL text and as the bound parameter. This
                ' ApplicationException is thrown inside the Try, so the general catch wraps it
                ' again and the caller finds it as the InnerException.
                If Not myParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & myParam.ParameterName)
                End If
                ' Trim strips '@' from both ends, so "@Code" becomes "Code". A name that is not a
                ' column of [Tax] is not detected here; it fails only when the query runs.
                listFields.Add("[" & myParam.ParameterName.Trim("@"c) & "] = " & myParam.ParameterName)
            Next

            If listFields.Count > 0 Then
                ' Join is the Visual Basic string join. The Count guard keeps the statement valid
                ' when aspParams is empty, because a WHERE with no condition would not parse.
                strSql &= " WHERE " & Join(listFields.ToArray, " AND ")
            End If

            Using myConnection As New SqlConnection(Settings.RmsConnectionString)

                myConnection.Open()

                Using myCommand As New SqlCommand(strSql, myConnection)
                    myCommand.CommandTimeout = 15
                    ' AddRange binds the caller's own SqlParameter objects, so their Value
                    ' properties supply the values for the placeholders built above. ADO.NET
                    ' refuses a parameter object that already belongs to another command's
                    ' collection.
                    myCommand.Parameters.AddRange(aspParams)

                    Using myDataAdapter As New SqlDataAdapter(myCommand)
                        GetDataSet = New clsDsTax()
                        myDataAdapter.Fill(GetDataSet, "Tax")

                    End Using

                End Using

                myConnection.Close()

            End Using
        Catch myException As System.Threading.ThreadAbortException
            Throw

        Catch myException As Exception
            Throw New ApplicationException("clsDbTax.GetDataSet: Error retrieving data from table ""Tax"": " & myException.Message, myException)
        End Try

    End Function

    ''' <summary>
    ''' Combines the equality filter of the ParamArray GetDataSet with the caller's ORDER BY text.
    ''' strOrderBy comes first because a ParamArray has to be the last parameter.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsTax

        Try
            Dim listFields As New List(Of String)
            Dim strSql As String = "SELECT " _
                & "[FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] " _
                & "FROM [Tax]"

            For Each myParam As SqlParameter In aspParams
                If Not myParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & myParam.ParameterName)
                End If
                ' Same naming rule as above: "@HQID" yields "[HQID] = @HQID". Two parameters with
                ' the same name would declare that variable twice, and SQL Server rejects the
                ' command when it runs.
                listFields.Add("[" & myParam.ParameterName.Trim("@"c) & "] = " & myParam.ParameterName)
            Next

            If listFields.Count > 0 Then
                strSql &= " WHERE " & Join(listFields.ToArray, " AND ")
            End If

            ' ORDER BY is appended after the optional WHERE, the only order SQL accepts. With no
            ' parameters, the statement is just the column list, FROM [Tax] and this ORDER BY.
            strSql &= " ORDER BY " & strOrderBy

            Using myConnection As New SqlConnection(Settings.RmsConnectionString)

                myConnection.Open()

                Using myCommand As New SqlCommand(strSql, myConnection)
                    myCommand.CommandTimeout = 15
                    myCommand.Parameters.AddRange(aspParams)

                    Using myDataAdapter As New SqlDataAdapter(myCommand)
                        GetDataSetSort = New clsDsTax()
                        ' Rows arrive already filtered and sorted by the server; Fill adds them to
                        ' the "Tax" table in that order.
                        myDataAdapter.Fill(GetDataSetSort, "Tax")

                    End Using

                End Using

                myConnection.Close()

            End Using
        Catch myException As System.Threading.ThreadAbortException
            Throw

        Catch myException As Exception
            ' Besides database errors, this also wraps the ApplicationException thrown by the '@'
            ' check in the loop above.
            Throw New ApplicationException("clsDbTax.GetDataSet: Error retrieving data from table ""Tax"": " & myException.Message, myException)
        End Try

    End Function

#End Region

#Region "GET data by parameter LIKE"

    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsTax

        Try
            Dim listFields As New List(Of String)
            Dim strSql As String = "SELECT " _
                & "[FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] " _
                & "FROM [Tax]"

            For Each myParam As SqlParameter In aspParams
                If Not myParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & myParam.ParameterName)
                End If
                ' The choice depends on the runtime type of Value, not on the parameter's
                ' SqlDbType. DBNull, Nothing, numbers and dates are not Strings, so they fall into
                ' the = branch.
                If TypeOf myParam.Value Is String Then
                    listFields.Add("[" & myParam.ParameterName.Trim("@"c) & "] LIKE " & myParam.ParameterName)
                Else
                    listFields.Add("[" & myParam.ParameterName.Trim("@"c) & "] = " & myParam.ParameterName)
                End If
            Next

            If listFields.Count > 0 Then
                ' As in the other filtered queries, no WHERE is added when aspParams is empty, and
                ' every row of [Tax] is returned.
                strSql &= " WHERE " & Join(listFields.ToArray, " AND ")
            End If

            Using myConnection As New SqlConnection(Settings.RmsConnectionString)

                myConnection.Open()

                Using myCommand As New SqlCommand(strSql, myConnection)
                    myCommand.CommandTimeout = 15
                    ' Every placeholder written in the loop is resolved from these same parameter
                    ' objects, so each name used in the SQL text has a matching value here.
                    myCommand.Parameters.AddRange(aspParams)

                    Using myDataAdapter As New SqlDataAdapter(myCommand)
                        GetDataSetLike = New clsDsTax()
                        myDataAdapter.Fill(GetDataSetLike, "Tax")

                    End Using

                End Using

                myConnection.Close()

            End Using
        Catch myException As System.Threading.ThreadAbortException
            Throw

        Catch myException As Exception
            Throw New ApplicationException("clsDbTax.GetDataSet: Error retrieving data from table ""Tax"": " & myException.Message, myException)
        End Try

    End Function

    ''' <summary>
    ''' Sorted variant of GetDataSetLike. It applies the same LIKE-or-equals filter and then appends
    ''' strOrderBy verbatim, so an empty strOrderBy again leaves a bare ORDER BY that the server
    ''' rejects.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsTax

        Try
            Dim listFields As New List(Of String)
            Dim strSql As String = "SELECT " _
                & "[FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] " _
                & "FROM [Tax]"

            For Each myParam As SqlParameter In aspParams
                If Not myParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & myParam.ParameterName)
                End If
                If TypeOf myParam.Value Is String Then
                    listFields.Add("[" & myParam.ParameterName.Trim("@"c) & "] LIKE " & myParam.ParameterName)
                Else
                    listFields.Add("[" & myParam.ParameterName.Trim("@"c) & "] = " & myParam.ParameterName)
                End If
            Next

            If listFields.Count > 0 Then
                strSql &= " WHERE " & Join(listFields.ToArray, " AND ")
            End If

            ' Appended after the WHERE clause, whether or not one was added, so the clause order
            ' stays valid for any number of parameters.
            strSql &= " ORDER BY " & strOrderBy

            Using myConnection As New SqlConnection(Settings.RmsConnectionString)

                myConnection.Open()

                Using myCommand As New SqlCommand(strSql, myConnection)
                    myCommand.CommandTimeout = 15
                    ' The caller's parameter objects are bound here after the SQL text is
                    ' complete; the placeholders only need to match them by name.
                    myCommand.Parameters.AddRange(aspParams)

                    Using myDataAdapter As New SqlDataAdapter(myCommand)
                        GetDataSetLikeSort = New clsDsTax()
                        myDataAdapter.Fill(GetDataSetLikeSort, "Tax")

                    End Using

                End Using

                myConnection.Close()

            End Using
        Catch myException As System.Threading.ThreadAbortException
            Throw

        Catch myException As Exception
            Throw New ApplicationException("clsDbTax.GetDataSet: Error retrieving data from table ""Tax"": " & myException.Message, myException)
        End Try

    End Function

#End Region

#Region "Get data by ID"

    ''' <summary>
    ''' Loads the rows whose ID equals intID into the "Tax" table of a new clsDsTax. Unlike
    ''' GetDataTableSort, it applies no ORDER BY and returns a data set rather than a clsDtTax.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsTax

        Try
            Dim strSql As String = "SELECT " _
                & "[FixedAmount], [HQID], [ID], [Description], [Percentage], [UsePartialDollar], [ItemMaximum], [IncludePreviousTax], [Bracket00], [Bracket01], [Bracket02], [Bracket03], [Bracket04], [Bracket05], [Bracket06], [Bracket07], [Bracket08], [Bracket09], [Bracket10], [Code], [DBTimeStamp], [ItemMinimum], [ApplyOverMinimum], [Bracket11], [Bracket12], [Bracket13], [Bracket14], [Bracket15], [Bracket16], [Bracket17], [Bracket18], [Bracket19], [Bracket20], [Bracket21], [Bracket22], [Bracket23], [Bracket24], [Bracket25], [Bracket26], [Bracket27], [Bracket28], [Bracket29], [Bracket30], [BracketValue01], [BracketValue02], [BracketValue03], [BracketValue04], [BracketValue05], [BracketValue06], [BracketValue07], [BracketValue08], [BracketValue09], [BracketValue10], [BracketValue11], [BracketValue12], [BracketValue13], [BracketValue14], [BracketValue15], [BracketValue16], [BracketValue17], [BracketValue18], [BracketValue19], [BracketValue20], [BracketValue21], [BracketValue22], [BracketValue23], [BracketValue24], [BracketValue25], [BracketValue26], [BracketValue27], [BracketValue28], [BracketValue29], [BracketValue30] " _
                & "FROM [Tax] " _
                & "WHERE [ID] = @ID"

            Using myConnection As New SqlConnection(Settings.RmsConnectionString)

                myConnection.Open()

                Using myCommand As New SqlCommand(strSql, myConnection)
                    myCommand.CommandTimeout = 15
                    ' The Integer argument makes @ID an int parameter, so the comparison is done
                    ' on the server with no string conversion.
                    myCommand.Parameters.AddWithValue("@ID", intID)

                    Using myDataAdapter As New SqlDataAdapter(myCommand)
                        GetDataSet = New clsDsTax()
                        ' An intID that matches no row still returns a data set, with no rows
                        ' loaded. Callers should check the row count rather than test for Nothing.
                        myDataAdapter.Fill(GetDataSet, "Tax")

                    End Using

                End Using

                myConnection.Close()

            End Using
        Catch myException As System.Threading.ThreadAbortException
            Throw

        Catch myException As Exception
            ' Wraps failures exactly like the other overloads, so callers can handle every method
            ' of this class with one catch for ApplicationException.
            Throw New ApplicationException("clsDbTax.GetDataSet: Error retrieving data from table ""Tax"": " & myException.Message, myException)
        End Try

    End Function

#End Region

#End Region

End Class
