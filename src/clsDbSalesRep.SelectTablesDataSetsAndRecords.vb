' Reads rows of the SalesRep table into typed containers. Each method builds a SELECT of the same
' twelve columns, opens its own SqlConnection from Settings.RmsConnectionString, fills a new
' clsDtSalesRep or clsDsSalesRep through a SqlDataAdapter and returns it. Filtering takes one of
' three forms: a single ID bound to @ID, a ParamArray of SqlParameter whose names double as column
' names joined with AND, or a Like variant that switches string values to LIKE. The Sort variants
' call CheckOrderBy and then append the caller's ORDER BY text. No state is shared between calls,
' and any error other than a thread abort reaches the caller as an ApplicationException that keeps
' the original as InnerException.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbSalesRep

#Region "Methods"

#Region "Get Data"

    ''' <summary>Checks that an ORDER BY list holds only column names, brackets,
    ''' commas, dots and sort keywords.</summary>
#If False Then
    Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
        If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then _
              Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
    End Sub
#End If

    ''' <summary>Returns a clsDtSalesRep containing the record with the specified ID.</summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) _
                        As clsDtSalesRep
        ' Fills a clsDtSalesRep directly rather than a data set. An ID with no matching row leaves
        ' the table empty; no exception is raised and Nothing is not returned.
        Try
            Dim strSql As String = _
                   "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                   "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], " & _
                   "[DBTimeStamp], [Telephone] " & _
                   "FROM [SalesRep] " & _
                   "WHERE [ID] = @ID"

            ' The Using block disposes the adapter, the command and the connection in reverse
            ' order, even when Open or Fill throws. No connection outlives the call.
            Using cnSql As New SqlConnection(Settings.RmsConnectionString),
                  cmSql As New SqlCommand(strSql, cnSql), _
                  adSql As New SqlDataAdapter(cmSql)

                cnSql.Open()
                ' This timeout, in seconds, governs the query that Fill runs. A slower query
                ' raises a SqlException, which the outer catch wraps like any other failure.
                cmSql.CommandTimeout = 15
                ' AddWithValue infers an Int parameter from the Integer argument. The name must
                ' match the @ID placeholder in strSql, or the server reports an undeclared
                ' variable.
                cmSql.Parameters.AddWithValue("@ID", intID)

                Dim dt As New clsDtSalesRep()

                ' Fill runs the SELECT through cmSql and adds one row per match. Because the
                ' connection was opened explicitly, Fill leaves it open afterwards, which is why
                ' Close follows.
                adSql.Fill(dt)
                cnSql.Close()
                Return dt
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so that it is not hidden inside the
            ' ApplicationException built below.
            Throw

        Catch ex As Exception
            ' Wraps every other failure (connection, timeout, SQL error) with a prefixed message.
            ' The original exception stays available as InnerException.
            Throw New ApplicationException( _
                    "clsDbSalesRep.GetDataTable: Error retrieving data from table ""SalesRep"": " & _
                          ex.Message, ex)
        End Try
    End Function

    ''' <summary>Returns a clsDtSalesRep containing the record with the specified ID,
    ''' sorted by the given ORDER BY list.</summary>
    Friend Shared Function GetDataTableSort( _
                                       ByVal strOrderBy As String, _
                                       ByVal intID As Integer _
                                       ) As clsDtSalesRep
        Try
            ' CheckOrderBy runs before any SQL is built. Anything it throws is caught by the
            ' handler below and reaches the caller wrapped in an ApplicationException.
            CheckOrderBy(strOrderBy)

            ' A Nothing or empty strOrderBy adds no ORDER BY, so the server chooses the row order.
            ' For example, "[Name] DESC" produces "... WHERE [ID] = @ID ORDER BY [Name] DESC".
            Dim strSql As String = _
                   "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                   "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], " & _
                   "[DBTimeStamp], [Telephone] " & _
                   "FROM [SalesRep] " & _
                   "WHERE [ID] = @ID" & _
                   If(String.IsNullOrEmpty(strOrderBy), "", " ORDER BY " & strOrderBy)

            Using cnSql As New SqlConnection(Settings.RmsConnectionString),
                  cmSql As New SqlCommand(strSql, cnSql), _
                  adSql As New SqlDataAdapter(cmSql)

                cnSql.Open()
                cmSql.CommandTimeout = 15
                ' @ID is bound separately from strOrderBy. Only the ID travels as a parameter; the
                ' sort text is part of the SQL string itself.
                cmSql.Parameters.AddWithValue("@ID", intID)

                Dim dt As New clsDtSalesRep()

                adSql.Fill(dt)
                cnSql.Close()
                Return dt
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbSalesRep.GetDataTable: Error retrieving data from table ""SalesRep"": " & _
                          ex.Message, ex)
        End Try
    End Function

    ''' <summary>Returns a clsDsSalesRep containing records from the table.</summary>
    ''' <remarks>All records are returned.</remarks>
    Friend Shared Function GetDataSet() As clsDsSalesRep
        ' With no arguments there is no WHERE clause, so every row of SalesRep is loaded into
        ' memory at once.
        Try
            Dim strSql As String = _
                   "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                   "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], " & _
                   "[DBTimeStamp], [Telephone] " & _
                   "FROM [SalesRep]"

            Using cnSql As New SqlConnection(Settings.RmsConnectionString),
                  cmSql As New SqlCommand(strSql, cnSql), _
                  adSql As New SqlDataAdapter(cmSql)

                cnSql.Open()
                cmSql.CommandTimeout = 15

                Dim ds As New clsDsSalesRep()

                ' Passing "SalesRep" makes Fill load the rows into the data set table of that
                ' name. Callers read the result from that table.
                adSql.Fill(ds, "SalesRep")
                cnSql.Close()
                Return ds
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbSalesRep.GetDataSet: Error retrieving data from table ""SalesRep"": " & _
                          ex.Message, ex)
        End Try
    End Function

    ''' <summary>Returns a clsDsSalesRep containing records from the table.</summary>
    ''' <remarks>All records are returned.</remarks>
    Friend Shared Function GetDataSetSort( _
                                       ByVal strOrderBy As String _
                                       ) As clsDsSalesRep
        Try
            ' The sort text is handled before the SQL is assembled, so a rejected value never
            ' opens a connection.
            CheckOrderBy(strOrderBy)

            ' Without a WHERE clause, the ORDER BY follows FROM [SalesRep] directly. An empty
            ' strOrderBy returns the same rows as GetDataSet().
            Dim strSql As String = _
                   "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                   "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], " & _
                   "[DBTimeStamp], [Telephone] " & _
                   "FROM [SalesRep]" & _
                   If(String.IsNullOrEmpty(strOrderBy), "", " ORDER BY " & strOrderBy)

            Using cnSql As New SqlConnection(Settings.RmsConnectionString),
                  cmSql As New SqlCommand(strSql, cnSql), _
                  adSql As New SqlDataAdapter(cmSql)

                cnSql.Open()
                cmSql.CommandTimeout = 15

                Dim ds As New clsDsSalesRep()

                adSql.Fill(ds, "SalesRep")
                cnSql.Close()
                Return ds
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbSalesRep.GetDataSet: Error retrieving data from table ""SalesRep"": " & _
                          ex.Message, ex)
        End Try
    End Function

    ''' <summary>Returns a clsDsSalesRep containing records from the table that match 
    ''' the specified WHERE clause.</summary>
    Friend Shared Function GetDataSet( _
                    ByVal ParamArray aspParams() As SqlParameter _
                    ) As clsDsSalesRep
        Try
            ' Collects one "[column] = @name" condition per parameter. The conditions are joined
            ' with AND later, so a row must satisfy all of them.
            Dim alsCriteria As New List(Of String)()

            Dim strSql As String = _
                   "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                   "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], " & _
                   "[DBTimeStamp], [Telephone] " & _
                   "FROM [SalesRep]"

            ' Example: parameters "@StoreID" = 3 and "@Number" = "7" produce "WHERE [StoreID] =
            ' @StoreID AND [Number] = @Number".
            For Each ParamValue As SqlParameter In aspParams
                ' The parameter name serves as both the SQL placeholder and the source of the
                ' column name, so it must begin with "@". A bad name fails here before the
                ' database is touched, and the outer handler wraps this exception a second time.
                If Not ParamValue.ParameterName.StartsWith("@") Then _
                      Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & ParamValue.ParameterName)
                ' Trim strips "@" from both ends of the name, and the rest is bracketed as the
                ' column. The name must therefore match a SalesRep column; "@Name" becomes "[Name]
                ' = @Name".
                alsCriteria.Add("[" & ParamValue.ParameterName.Trim("@"c) & "] = " & ParamValue.ParameterName)
            Next
            ' With zero parameters no WHERE clause is added, and the query returns every row just
            ' as GetDataSet() does.
            If alsCriteria.Count > 0 Then strSql &= " WHERE " & Join(alsCriteria.ToArray(), " AND ")

            Using cnSql As New SqlConnection(Settings.RmsConnectionString),
                  cmSql As New SqlCommand(strSql, cnSql), _
                  adSql As New SqlDataAdapter(cmSql)

                cnSql.Open()
                cmSql.CommandTimeout = 15

                ' The caller's SqlParameter objects are attached to the command, so their values
                ' go to the server as parameters rather than being written into strSql.
                cmSql.Parameters.AddRange(aspParams)

                Dim ds As New clsDsSalesRep()

                adSql.Fill(ds, "SalesRep")
                cnSql.Close()
                Return ds
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbSalesRep.GetDataSet: Error retrieving data from table ""SalesRep"": " & _
                          ex.Message, ex)
        End Try
    End Function

    ''' <summary>Returns a clsDsSalesRep containing records from the table that match 
    ''' the specified WHERE clause.</summary>
    Friend Shared Function GetDataSetSort( _
                    ByVal strOrderBy As String, _
                    ByVal ParamArray aspParams() As SqlParameter _
                    ) As clsDsSalesRep
        Try
            ' The sort text is handled first, before the criteria loop and before any connection
            ' is opened.
            CheckOrderBy(strOrderBy)

            Dim alsCriteria As New List(Of String)()

            Dim strSql As String = _
                   "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                   "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], " & _
                   "[DBTimeStamp], [Telephone] " & _
                   "FROM [SalesRep]"

            For Each ParamValue As SqlParameter In aspParams
                If Not ParamValue.ParameterName.StartsWith("@") Then _
                      Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & ParamValue.ParameterName)
                alsCriteria.Add("[" & ParamValue.ParameterName.Trim("@"c) & "] = " & ParamValue.ParameterName)
            Next
            ' Conditions are joined with AND in the order the parameters were passed. The order
            ' does not change which rows are returned.
            If alsCriteria.Count > 0 Then strSql &= " WHERE " & Join(alsCriteria.ToArray(), " AND ")

            ' ORDER BY must come after the WHERE clause in SQL, so it is appended only once the
            ' criteria are in place. An empty value leaves the order to the server.
            If Not String.IsNullOrEmpty(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy

            Using cnSql As New SqlConnection(Settings.RmsConnectionString),
                  cmSql As New SqlCommand(strSql, cnSql), _
                  adSql As New SqlDataAdapter(cmSql)

                cnSql.Open()
                cmSql.CommandTimeout = 15

                ' The parameter names added here are the same ones written into the WHERE clause
                ' above, which is how each placeholder finds its value.
                cmSql.Parameters.AddRange(aspParams)

                Dim ds As New clsDsSalesRep()

                adSql.Fill(ds, "SalesRep")
                cnSql.Close()
                Return ds
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbSalesRep.GetDataSet: Error retrieving data from table ""SalesRep"": " & _
                          ex.Message, ex)
        End Try
    End Function

    ''' <summary>Returns a clsDsSalesRep containing records from the table that match 
    ''' the specified WHERE clause.</summary>
    Friend Shared Function GetDataSetLike( _
                    ByVal ParamArray aspParams() As SqlParameter _
                    ) As clsDsSalesRep
        Try
            ' Builds criteria like the equality overload, except that string values are compared
            ' with LIKE instead of "=".
            Dim alsCriteria As New List(Of String)()

            Dim strSql As String = _
                   "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                   "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], " & _
                   "[DBTimeStamp], [Telephone] " & _
                   "FROM [SalesRep]"

            For Each ParamValue As SqlParameter In aspParams
                If Not ParamValue.ParameterName.StartsWith("@") Then _
                      Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & ParamValue.ParameterName)
                ' The branch depends on the runtime type of Value. A String such as "Sm%" for
                ' "@Name" yields "[Name] LIKE @Name" and matches names starting with "Sm"; a
                ' string without wildcards matches only the exact text. Numbers, dates, Nothing
                ' and DBNull fall to the "=" branch.
                If TypeOf ParamValue.Value Is String Then
                    alsCriteria.Add("[" & ParamValue.ParameterName.Trim("@"c) & "] LIKE " & ParamValue.ParameterName)
                Else
                    alsCriteria.Add("[" & ParamValue.ParameterName.Trim("@"c) & "] = " & ParamValue.ParameterName)
                End If
            Next
            ' Mixed parameters combine freely. For example, "@Name" = "J%" and "@StoreID" = 2 give
            ' "WHERE [Name] LIKE @Name AND [StoreID] = @StoreID".
            If alsCriteria.Count > 0 Then strSql &= " WHERE " & Join(alsCriteria.ToArray(), " AND ")

            Using cnSql As New SqlConnection(Settings.RmsConnectionString),
                  cmSql As New SqlCommand(strSql, cnSql), _
                  adSql As New SqlDataAdapter(cmSql)

                cnSql.Open()
                cmSql.CommandTimeout = 15

                ' The wildcards stay inside the parameter value, so the caller supplies "%" or "_"
                ' in the string itself, not in the SQL text.
                cmSql.Parameters.AddRange(aspParams)

                Dim ds As New clsDsSalesRep()

                adSql.Fill(ds, "SalesRep")
                cnSql.Close()
                Return ds
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbSalesRep.GetDataSet: Error retrieving data from table ""SalesRep"": " & _
                          ex.Message, ex)
        End Try
    End Function

    ''' <summary>Returns a clsDsSalesRep containing records from the table that match 
    ''' the specified WHERE clause.</summary>
    Friend Shared Function GetDataSetLikeSort( _
                    ByVal strOrderBy As String, _
                    ByVal ParamArray aspParams() As SqlParameter _
                    ) As clsDsSalesRep
        Try
            ' The sort text is handled before the criteria are built, so a failure here reports no
            ' database error.
            CheckOrderBy(strOrderBy)

            Dim alsCriteria As New List(Of String)()

            Dim strSql As String = _
                   "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                   "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], " & _
                   "[DBTimeStamp], [Telephone] " & _
                   "FROM [SalesRep]"

            For Each ParamValue As SqlParameter In aspParams
                If Not ParamValue.ParameterName.StartsWith("@") Then _
                      Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & ParamValue.ParameterName)
                ' As in GetDataSetLike, a String value selects LIKE and any other value selects
                ' "=", so the caller controls pattern matching through the value's type.
                If TypeOf ParamValue.Value Is String Then
                    alsCriteria.Add("[" & ParamValue.ParameterName.Trim("@"c) & "] LIKE " & ParamValue.ParameterName)
                Else
                    alsCriteria.Add("[" & ParamValue.ParameterName.Trim("@"c) & "] = " & ParamValue.ParameterName)
                End If
            Next
            If alsCriteria.Count > 0 Then strSql &= " WHERE " & Join(alsCriteria.ToArray(), " AND ")

            ' The ORDER BY is appended after the combined LIKE and "=" conditions. Omitting it
            ' returns the same rows as GetDataSetLike with the same parameters.
            If Not String.IsNullOrEmpty(strOrderBy) Then strSql &= " ORDER BY " & strOrderBy


            Using cnSql As New SqlConnection(Settings.RmsConnectionString),
                  cmSql As New SqlCommand(strSql, cnSql), _
                  adSql As New SqlDataAdapter(cmSql)

                cnSql.Open()
                cmSql.CommandTimeout = 15

                cmSql.Parameters.AddRange(aspParams)

                Dim ds As New clsDsSalesRep()

                adSql.Fill(ds, "SalesRep")
                cnSql.Close()
                Return ds
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbSalesRep.GetDataSet: Error retrieving data from table ""SalesRep"": " & _
                          ex.Message, ex)
        End Try
    End Function

    ''' <summary>Returns a clsDsSalesRep containing the record with the specified ID.</summary>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsSalesRep
        ' Returns the same row as GetDataTable(intID), but inside the SalesRep table of a
        ' clsDsSalesRep. An unknown ID leaves that table empty.
        Try
            Dim strSql As String = _
                   "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                   "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], " & _
                   "[DBTimeStamp], [Telephone] " & _
                   "FROM [SalesRep] " & _
                   "WHERE [ID] = @ID"

            Using cnSql As New SqlConnection(Settings.RmsConnectionString),
                  cmSql As New SqlCommand(strSql, cnSql), _
                  adSql As New SqlDataAdapter(cmSql)

                cnSql.Open()
                cmSql.CommandTimeout = 15
                cmSql.Parameters.AddWithValue("@ID", intID)

                Dim ds As New clsDsSalesRep()

                adSql.Fill(ds, "SalesRep")
                cnSql.Close()
                Return ds
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbSalesRep.GetDataSet: Error retrieving data from table ""SalesRep"": " & _
                          ex.Message, ex)
        End Try
    End Function

    ''' <summary>Returns a clsDsSalesRep containing the record with the specified ID,
    ''' sorted by the given ORDER BY list.</summary>
    Friend Shared Function GetDataSetSort( _
                                       ByVal strOrderBy As String, _
                                       ByVal intID As Integer _
                                       ) As clsDsSalesRep
        Try
            ' This overload filters on a single ID, so the ORDER BY affects at most the rows
            ' sharing that ID value.
            CheckOrderBy(strOrderBy)

            Dim strSql As String = _
                   "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                   "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], " & _
                   "[DBTimeStamp], [Telephone] " & _
                   "FROM [SalesRep] " & _
                   "WHERE [ID] = @ID" & _
                   If(String.IsNullOrEmpty(strOrderBy), "", " ORDER BY " & strOrderBy)

            Using cnSql As New SqlConnection(Settings.RmsConnectionString),
                  cmSql As New SqlCommand(strSql, cnSql), _
                  adSql As New SqlDataAdapter(cmSql)

                cnSql.Open()
                cmSql.CommandTimeout = 15
                cmSql.Parameters.AddWithValue("@ID", intID)

                Dim ds As New clsDsSalesRep()

                ' Like every data set overload here, this loads rows into the table named
                ' "SalesRep".
                adSql.Fill(ds, "SalesRep")
                cnSql.Close()
                Return ds
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                    "clsDbSalesRep.GetDataSet: Error retrieving data from table ""SalesRep"": " & _
                          ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieves a record from the database.
    ''' </summary>
    ''' <param name="intID">
    ''' The ID of the record to be retrieved.
    ''' </param>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsSalesRep
        ' Runs the same query as GetDataSet(intID) and returns the same clsDsSalesRep. The only
        ' difference is the "GetRecord" prefix on the wrapped error message.
        Try
            Dim strSql As String = _
                   "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                   "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], " & _
                   "[DBTimeStamp], [Telephone] " & _
                   "FROM [SalesRep] " & _
                   "WHERE [ID] = @ID"

            Using cnSql As New SqlConnection(Settings.RmsConnectionString),
                  cmSql As New SqlCommand(strSql, cnSql), _
                  adSql As New SqlDataAdapter(cmSql)

                cnSql.Open()
                cmSql.CommandTimeout = 15
                cmSql.Parameters.AddWithValue("@ID", intID)

                Dim ds As New clsDsSalesRep()

                adSql.Fill(ds, "SalesRep")
                cnSql.Close()
                Return ds
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' The message prefix identifies GetRecord, so a failure here can be told apart from a
            ' failure in the GetDataSet overloads.
            Throw New ApplicationException("clsDbSalesRep.GetRecord: " & _
                                           "Error retrieving data from table ""SalesRep"": " & _
                                           ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieves records from the database according to the specified criteria
    ''' </summary>
    ''' <param name="aspParams">
    ''' Parameters to use in constructing the WHERE clause.
    ''' </param>
    Friend Shared Function GetRecord( _
                   ByVal ParamArray aspParams() As SqlParameter _
                   ) As clsDsSalesRep
        ' Builds the same AND-joined equality criteria as GetDataSet(ParamArray), with the same
        ' "@" check and Trim rule. The result differs only in its error prefix.
        Try

            Dim alsCriteria As New List(Of String)()

            Dim strSql As String = _
                   "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                   "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], " & _
                   "[DBTimeStamp], [Telephone] " & _
                   "FROM [SalesRep]"

            For Each ParamValue As SqlParameter In aspParams
                If Not ParamValue.ParameterName.StartsWith("@") Then _
                      Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & ParamValue.ParameterName)
                ' The column name comes from the parameter name, as in GetDataSet; "@HQID" becomes
                ' "[HQID] = @HQID".
                alsCriteria.Add("[" & ParamValue.ParameterName.Trim("@"c) & "] = " & ParamValue.ParameterName)
            Next
            ' If no parameters are passed, no WHERE clause is added and every row is returned, not
            ' one record.
            If alsCriteria.Count > 0 Then strSql &= " WHERE " & Join(alsCriteria.ToArray(), " AND ")

            Using cnSql As New SqlConnection(Settings.RmsConnectionString),
                  cmSql As New SqlCommand(strSql, cnSql), _
                  adSql As New SqlDataAdapter(cmSql)

                cnSql.Open()
                cmSql.CommandTimeout = 15
                ' Parameters are attached after Open but before Fill. Only their presence on the
                ' command at execution time matters.
                cmSql.Parameters.AddRange(aspParams)

                Dim ds As New clsDsSalesRep()

                adSql.Fill(ds, "SalesRep")
                cnSql.Close()
                Return ds
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' The original exception is kept as InnerException, so the SQL error or timeout detail
            ' stays available to the caller.
            Throw New ApplicationException("clsDbSalesRep.GetRecord: " & _
                                           "Error retrieving data from table ""SalesRep"": " & _
                                           ex.Message, ex)
        End Try
    End Function

#End Region '   Get

#End Region '   Methods

End Class
