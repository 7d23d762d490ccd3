' Reads rows from the Shipping database table into new clsDtShipping tables or clsDsShipping data
' sets. Each function opens its own connection from Settings.RmsConnectionString, runs one SELECT
' over the same column list, fills a fresh container and returns it. Filters come either from a
' single ID or from SqlParameter objects whose names, minus the leading '@', double as column
' names in a WHERE clause joined with AND; the Like variants compare string values with LIKE. Sort
' variants append caller-supplied ORDER BY text. No state is kept between calls, and every failure
' except a thread abort is rethrown as an ApplicationException wrapping the original.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbShipping

#Region "Table Interaction - Select"

    ''' <summary>
    ''' Returns Shipping rows matching every parameter by equality, sorted by strOrderBy. With no
    ''' parameters the query gets no WHERE clause and returns all rows in the requested order. A
    ''' call whose second argument is an Integer binds to the ID overload further down, since an
    ''' Integer is not a SqlParameter.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtShipping
        Try
            Dim lstWhere As New List(Of String)

            Dim strSelect As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"

            ' Build Select string with params
            For Each p As SqlParameter In aspParams
                ' The name supplies both the column and the placeholder, so it must be a valid
                ' parameter reference; this check rejects a bad name before any connection is
                ' opened.
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + p.ParameterName)
                ' Trim removes '@' from both ends, so "@StoreID" becomes "[StoreID] = @StoreID".
                ' The parameter name must therefore equal a Shipping column name, and names should
                ' be distinct because each parameter is declared once on the command.
                lstWhere.Add("[" + p.ParameterName.Trim("@"c) + "] = " + p.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                ' Example: parameters @StoreID and @Status give " WHERE [StoreID] = @StoreID AND
                ' [Status] = @Status".
                strSelect += " WHERE " + Join(lstWhere.ToArray, " AND ")
            End If

            ' strOrderBy goes in as SQL text rather than as a parameter, so it must be a complete
            ' sort expression such as "[DateCreated] DESC"; it comes after the WHERE clause
            ' because SQL requires that order.
            strSelect += " ORDER BY " + strOrderBy

            Dim dt As clsDtShipping

            ' A new connection per call; the nested Using blocks dispose adapter, command and
            ' connection even when Fill throws.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cmd As New SqlCommand(strSelect, cn)

                    ' Value is in seconds; a query running longer fails and reaches the caller as
                    ' the wrapped ApplicationException.
                    cmd.CommandTimeout = 15

                    ' The caller's own SqlParameter instances are attached, so their values and
                    ' types are what the server receives for the placeholders written into the
                    ' WHERE text.
                    cmd.Parameters.AddRange(aspParams)

                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtShipping()
                        ' Because cn is already open, Fill uses it as is; it adds one row per
                        ' result row, and no match leaves an empty table rather than Nothing.
                        da.Fill(dt)
                    End Using
                End Using

                cn.Close()
            End Using

            Return dt

        Catch ex As Threading.ThreadAbortException
            ' Rethrowing here keeps a thread abort from being wrapped by the general handler
            ' below, so callers see the original exception type.
            Throw
        Catch ex As Exception
            ' Any other failure, including the missing-'@' check above, is wrapped with a
            ' table-specific message prefix; the original stays available as InnerException.
            Throw New ApplicationException("clsDbShipping.GetDataTable: Error retrieving data from table ""Shipping"": " + ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Filters like GetDataTableSort but adds no ORDER BY, so row order is whatever the server
    ''' returns.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtShipping
        Try
            Dim lstWhere As New List(Of String)

            Dim strSelect As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"

            ' Build Select string with params
            For Each p As SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + p.ParameterName)
                ' String values get LIKE so callers can pass patterns; for example @City with
                ' value "Spring%" yields "[City] LIKE @City". A string without wildcard characters
                ' matches only that text. Nothing and DBNull are not String, so they fall through
                ' to "=".
                If TypeOf p.Value Is String Then
                    lstWhere.Add("[" + p.ParameterName.Trim("@"c) + "] LIKE " + p.ParameterName)
                Else
                    ' Non-string values, such as an Integer StoreID, stay as equality comparisons.
                    lstWhere.Add("[" + p.ParameterName.Trim("@"c) + "] = " + p.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSelect += " WHERE " + Join(lstWhere.ToArray, " AND ")
            End If

            Dim dt As clsDtShipping

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cmd As New SqlCommand(strSelect, cn)

                    cmd.CommandTimeout = 15

                    ' Parameters are added after the WHERE text is built, using the same names
                    ' that the loop wrote into it.
                    cmd.Parameters.AddRange(aspParams)

                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtShipping()
                        ' The result table is created only after the connection and command are
                        ' set up; if anything earlier throws, no table is returned.
                        da.Fill(dt)
                    End Using
                End Using

                cn.Close()
            End Using

            Return dt

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipping.GetDataTable: Error retrieving data from table ""Shipping"": " + ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the LIKE filtering of GetDataTableLike with the caller-supplied sort of
    ''' GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtShipping
        Try
            Dim lstWhere As New List(Of String)

            Dim strSelect As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"

            ' Build Select string with params
            For Each p As SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + p.ParameterName)
                ' The same string test as GetDataTableLike decides between LIKE and equality per
                ' parameter.
                If TypeOf p.Value Is String Then
                    lstWhere.Add("[" + p.ParameterName.Trim("@"c) + "] LIKE " + p.ParameterName)
                Else
                    lstWhere.Add("[" + p.ParameterName.Trim("@"c) + "] = " + p.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                ' Example: @Name = "Smith%" and @StoreID = 3 give " WHERE [Name] LIKE @Name AND
                ' [StoreID] = @StoreID".
                strSelect += " WHERE " + Join(lstWhere.ToArray, " AND ")
            End If

            ' Appended only after the WHERE clause is complete, since ORDER BY must follow it in
            ' the statement.
            strSelect += " ORDER BY " + strOrderBy

            Dim dt As clsDtShipping

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cmd As New SqlCommand(strSelect, cn)

                    cmd.CommandTimeout = 15

                    cmd.Parameters.AddRange(aspParams)

                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtShipping()
                        da.Fill(dt)
                    End Using
                End Using

                cn.Close()
            End Using

            Return dt

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The message prefix names GetDataTable for every table-returning function, so the
            ' inner exception and stack trace identify the actual caller.
            Throw New ApplicationException("clsDbShipping.GetDataTable: Error retrieving data from table ""Shipping"": " + ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Fetches rows whose ID equals intID using a fixed query; the result is an empty table, not
    ''' Nothing, when no row matches.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtShipping
        Try
            Dim strSelect As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping] WHERE [ID] = @ID"

            Dim dt As clsDtShipping

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cmd As New SqlCommand(strSelect, cn)

                    cmd.CommandTimeout = 15

                    ' AddWithValue infers SqlDbType.Int from the Integer argument, matching the
                    ' fixed @ID placeholder in the query text.
                    cmd.Parameters.AddWithValue("@ID", intID)

                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtShipping()
                        da.Fill(dt)
                    End Using
                End Using

                cn.Close()
            End Using

            Return dt

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipping.GetDataTable: Error retrieving data from table ""Shipping"": " + ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same as GetDataTable(intID) with an ORDER BY added; the sort only changes the result when
    ''' several rows share that ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtShipping
        Try
            ' strOrderBy is appended directly after the fixed WHERE clause and must be valid ORDER
            ' BY text.
            Dim strSelect As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping] WHERE [ID] = @ID ORDER BY " + strOrderBy

            Dim dt As clsDtShipping

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cmd As New SqlCommand(strSelect, cn)

                    cmd.CommandTimeout = 15

                    cmd.Parameters.AddWithValue("@ID", intID)

                    Using da As New SqlDataAdapter(cmd)
                        dt = New clsDtShipping()
                        da.Fill(dt)
                    End Using
                End Using

                cn.Close()
            End Using

            Return dt

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipping.GetDataTable: Error retrieving data from table ""Shipping"": " + ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Loads the whole Shipping table, unfiltered and unsorted, into a new clsDsShipping.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsShipping
        Try
            Dim strSelect As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"

            Dim ds As clsDsShipping

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cmd As New SqlCommand(strSelect, cn)

                    cmd.CommandTimeout = 15

                    Using da As New SqlDataAdapter(cmd)
                        ds = New clsDsShipping()
                        ' Passing "Shipping" as the source table name makes Fill put rows into the
                        ' data set's table of that name, creating one if the data set has none.
                        da.Fill(ds, "Shipping")
                    End Using
                End Using

                cn.Close()
            End Using

            Return ds

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Data-set functions use a GetDataSet prefix in their error message, parallel to the
            ' GetDataTable prefix used for tables.
            Throw New ApplicationException("clsDbShipping.GetDataSet: Error retrieving data from table ""Shipping"": " + ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Whole table sorted by strOrderBy, returned in a data set rather than a bare table.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsShipping
        Try
            ' The sort text is concatenated straight after FROM, since this overload has no WHERE
            ' clause.
            Dim strSelect As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping] ORDER BY " + strOrderBy

            Dim ds As clsDsShipping

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cmd As New SqlCommand(strSelect, cn)

                    cmd.CommandTimeout = 15

                    Using da As New SqlDataAdapter(cmd)
                        ds = New clsDsShipping()
                        ' Rows land in the "Shipping" table of the new data set in the order the
                        ' server returned them.
                        da.Fill(ds, "Shipping")
                    End Using
                End Using

                cn.Close()
            End Using

            Return ds

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipping.GetDataSet: Error retrieving data from table ""Shipping"": " + ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Data-set counterpart of equality filtering; with no parameters it returns every row, and
    ''' with parameters every condition must hold.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsShipping
        Try
            Dim lstWhere As New List(Of String)

            Dim strSelect As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"

            ' Build Select string with params
            For Each p As SqlParameter In aspParams
                ' Names are checked one by one, so the first bad name aborts the call before the
                ' query runs.
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + p.ParameterName)
                lstWhere.Add("[" + p.ParameterName.Trim("@"c) + "] = " + p.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                ' Conditions are joined with AND only, so rows must match every parameter; there
                ' is no OR path.
                strSelect += " WHERE " + Join(lstWhere.ToArray, " AND ")
            End If

            Dim ds As clsDsShipping

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cmd As New SqlCommand(strSelect, cn)

                    cmd.CommandTimeout = 15

                    ' Every parameter in the array is bound, matching the one condition written
                    ' per parameter above.
                    cmd.Parameters.AddRange(aspParams)

                    Using da As New SqlDataAdapter(cmd)
                        ds = New clsDsShipping()
                        da.Fill(ds, "Shipping")
                    End Using
                End Using

                cn.Close()
            End Using

            Return ds

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipping.GetDataSet: Error retrieving data from table ""Shipping"": " + ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Equality filtering plus caller-supplied sort, returned in a data set.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsShipping
        Try
            Dim lstWhere As New List(Of String)

            Dim strSelect As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"

            ' Build Select string with params
            For Each p As SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + p.ParameterName)
                ' Example: "@TrackingNumber" becomes "[TrackingNumber] = @TrackingNumber".
                lstWhere.Add("[" + p.ParameterName.Trim("@"c) + "] = " + p.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                strSelect += " WHERE " + Join(lstWhere.ToArray, " AND ")
            End If

            ' Added after the optional WHERE clause, so a call with no parameters still produces
            ' "FROM [Shipping] ORDER BY ...".
            strSelect += " ORDER BY " + strOrderBy

            Dim ds As clsDsShipping

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cmd As New SqlCommand(strSelect, cn)

                    cmd.CommandTimeout = 15

                    cmd.Parameters.AddRange(aspParams)

                    Using da As New SqlDataAdapter(cmd)
                        ds = New clsDsShipping()
                        ' Fill adds rows to the "Shipping" table of the fresh data set, so no rows
                        ' from earlier calls can be present.
                        da.Fill(ds, "Shipping")
                    End Using
                End Using

                cn.Close()
            End Using

            Return ds

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipping.GetDataSet: Error retrieving data from table ""Shipping"": " + ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' LIKE filtering for string values into a data set, with no sort applied.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsShipping
        Try
            Dim lstWhere As New List(Of String)

            Dim strSelect As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"

            ' Build Select string with params
            For Each p As SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + p.ParameterName)
                ' Only the runtime type of Value matters here, not the parameter's declared
                ' SqlDbType.
                If TypeOf p.Value Is String Then
                    lstWhere.Add("[" + p.ParameterName.Trim("@"c) + "] LIKE " + p.ParameterName)
                Else
                    ' Numbers, dates and null values are compared with "=", so a null value
                    ' matches no rows under standard SQL comparison.
                    lstWhere.Add("[" + p.ParameterName.Trim("@"c) + "] = " + p.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSelect += " WHERE " + Join(lstWhere.ToArray, " AND ")
            End If

            Dim ds As clsDsShipping

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()

                Using cmd As New SqlCommand(strSelect, cn)

                    cmd.CommandTimeout = 15

                    cmd.Parameters.AddRange(aspParams)

                    Using da As New SqlDataAdapter(cmd)
                        ds = New clsDsShipping()
                        ' The same "Shipping" source table name as the other data-set functions,
                        ' so callers find the rows under that table name.
                        da.Fill(ds, "Shipping")
                    End Using
                End Using

                cn.Close()
            End Using

            Return ds

        Catch ex As Threading.ThreadAbortException
            ' Thread aborts pass through untouched in every function here, ahead of the general
            ' wrapper.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipping.GetDataSet: Error retrieving data from table ""Shipping"": " + ex.Message, ex)
        End Try
    End Function

#End Region

End Class
