' Reads rows of the SQL Server [Customer] table into the typed clsDtCustomer table, or into a
' single clsDrCustomer row, through a set of shared query functions that keep no state. Every
' function builds a SELECT over the same fixed column list. Some narrow it by an integer ID,
' others by WHERE terms built from the names of caller-supplied SqlParameter objects. The Sort
' variants also append an ORDER BY whose text must first pass one shared regular expression. Each
' call opens and disposes its own connection from Settings.RmsConnectionString, so calls share
' nothing and may run in any order, and failures reach the caller as an ApplicationException
' wrapping the original error, except ThreadAbortException, which passes through unchanged.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbCustomer

    ''' <summary>
    ''' Returns the first row whose [ID] equals intID, or Nothing when no row matches, so callers
    ''' must test for Nothing before reading any field. GetDataTable(intID) runs the same query but
    ''' hands back the possibly empty table instead of unwrapping the row.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrCustomer

        ' Starts as Nothing so that a query matching no row falls straight through to the Return
        ' with no assignment.
        Dim drData As clsDrCustomer = Nothing

        ' Everything inside this Try is covered by the wrapping Catch below, including opening the
        ' connection, the cast and the fill.
        Try

            ' The columns are named one by one, and Fill matches them by name to the typed table's
            ' columns. A column listed here that clsDtCustomer lacks would be added to it untyped,
            ' because the adapter's default MissingSchemaAction is Add.
            Dim strSql As String = "SELECT" & _
                        " [AccountNumber]" & _
                        ", [AccountTypeID]" & _
                        ", [Address2]" & _
                        ", [AssessFinanceCharges]" & _
                        ", [Company]" & _
                        ", [Country]" & _
                        ", [CustomDate1]" & _
                        ", [CustomDate2]" & _
                        ", [CustomDate3]" & _
                        ", [CustomDate4]" & _
                        ", [CustomDate5]" & _
                        ", [CustomNumber1]" & _
                        ", [CustomNumber2]" & _
                        ", [CustomNumber3]" & _
                        ", [CustomNumber4]" & _
                        ", [CustomNumber5]" & _
                        ", [CustomText1]" & _
                        ", [CustomText2]" & _
                        ", [CustomText3]" & _
                        ", [CustomText4]" & _
                        ", [CustomText5]" & _
                        ", [GlobalCustomer]" & _
                        ", [HQID]" & _
                        ", [LastStartingDate]" & _
                        ", [LastClosingDate]" & _
                        ", [LastUpdated]" & _
                        ", [LimitPurchase]" & _
                        ", [LastClosingBalance]" & _
                        ", [PrimaryShipToID]" & _
                        ", [State]" & _
                        ", [StoreID]" & _
                        ", [ID]" & _
                        ", [LayawayCustomer]" & _
                        ", [Employee]" & _
                        ", [FirstName]" & _
                        ", [LastName]" & _
                        ", [Address]" & _
                        ", [City]" & _
                        ", [Zip]" & _
                        ", [AccountBalance]" & _
                        ", [CreditLimit]" & _
                        ", [TotalSales]" & _
                        ", [AccountOpened]" & _
                        ", [LastVisit]" & _
                        ", [TotalVisits]" & _
                        ", [TotalSavings]" & _
                        ", [CurrentDiscount]" & _
                        ", [PriceLevel]" & _
                        ", [TaxExempt]" & _
                        ", [Notes]" & _
                        ", [Title]" & _
                        ", [EmailAddress]" & _
                        ", [DBTimeStamp]" & _
                        ", [TaxNumber]" & _
                        ", [PictureName]" & _
                        ", [DefaultShippingServiceID]" & _
                        ", [PhoneNumber]" & _
                        ", [FaxNumber]" & _
                        ", [CashierID]" & _
                        ", [SalesRepID]" & _
                        ", [Vouchers]" & _
                        ", [ValneVikRecordID]" & _
                        " FROM [Customer]" & _
                        " WHERE [ID] = @ID"

            ' A new connection for each call. The Using block disposes it even when Fill throws,
            ' so no connection outlives the call.
            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                ' The connection is opened before Fill, so the adapter uses it as it is and leaves
                ' it open, instead of opening and closing it itself.
                cnDb.Open()

                Using cmdDb As New SqlCommand(strSql, cnDb)
                    ' CommandTimeout is counted in seconds. A query that runs longer than 15
                    ' raises a SqlException, which the Catch below wraps like any other error.
                    cmdDb.CommandTimeout = 15

                    ' AddWithValue infers SqlDbType.Int from the Integer argument, and the ID
                    ' travels as a parameter value rather than as text in the statement.
                    cmdDb.Parameters.AddWithValue("@ID", intID)

                    Using daDb As New SqlDataAdapter(cmdDb)

                        ' The table here only holds the fill. It is disposed when this block ends,
                        ' after the first row has been taken from it, so the caller receives the
                        ' row but never the table.
                        Using dtData As New clsDtCustomer
                            daDb.Fill(dtData)

                            ' An ID that matches nothing leaves Rows empty and drData stays
                            ' Nothing. If several rows matched, only the first in the order the
                            ' server returned them is kept.
                            If dtData.Rows.Count > 0 Then
                                ' The CType relies on clsDtCustomer producing clsDrCustomer rows;
                                ' if a row were of another type, the InvalidCastException would be
                                ' wrapped by the Catch below.
                                drData = CType(dtData.Rows(0), clsDrCustomer)
                            End If
                        End Using
                    End Using
                End Using

                ' The connection is closed before the Using ends. The Dispose at End Using then
                ' finds it already closed.
                cnDb.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' A bare Throw rethrows the abort with its original stack trace. It also keeps the
            ' abort out of the general handler below, which would otherwise wrap it in an
            ' ApplicationException.
            Throw

        Catch ex As Exception
            ' Any other failure, such as an unreachable server, a timeout or a bad cast, becomes
            ' an ApplicationException. Its message names the method and table and repeats the
            ' original message, and the original error is kept as InnerException.
            Throw New ApplicationException("clsDbCustomer.GetDataRow: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

        ' Reached only when nothing was thrown; holds either the matching row or Nothing.
        Return drData

    End Function


    ''' <summary>
    ''' Returns every row of [Customer] with no filter and no ORDER BY, so the row order is whatever
    ''' the server produces. The ParamArray GetDataTable called with no parameters yields the same
    ''' rows.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtCustomer

        ' Assigned only once the query is about to run. Any failure before or during Fill throws
        ' out of the function, so a caller that gets a return value always gets a table, never
        ' Nothing.
        Dim dtData As clsDtCustomer

        Try

            ' Same column list as GetDataRow but with no WHERE clause, so the whole table is read
            ' into memory in one Fill.
            Dim strSql As String = "SELECT" & _
                        " [AccountNumber]" & _
                        ", [AccountTypeID]" & _
                        ", [Address2]" & _
                        ", [AssessFinanceCharges]" & _
                        ", [Company]" & _
                        ", [Country]" & _
                        ", [CustomDate1]" & _
                        ", [CustomDate2]" & _
                        ", [CustomDate3]" & _
                        ", [CustomDate4]" & _
                        ", [CustomDate5]" & _
                        ", [CustomNumber1]" & _
                        ", [CustomNumber2]" & _
                        ", [CustomNumber3]" & _
                        ", [CustomNumber4]" & _
                        ", [CustomNumber5]" & _
                        ", [CustomText1]" & _
                        ", [CustomText2]" & _
                        ", [CustomText3]" & _
                        ", [CustomText4]" & _
                        ", [CustomText5]" & _
                        ", [GlobalCustomer]" & _
                        ", [HQID]" & _
                        ", [LastStartingDate]" & _
                        ", [LastClosingDate]" & _
                        ", [LastUpdated]" & _
                        ", [LimitPurchase]" & _
                        ", [LastClosingBalance]" & _
                        ", [PrimaryShipToID]" & _
                        ", [State]" & _
                        ", [StoreID]" & _
                        ", [ID]" & _
                        ", [LayawayCustomer]" & _
                        ", [Employee]" & _
                        ", [FirstName]" & _
                        ", [LastName]" & _
                        ", [Address]" & _
                        ", [City]" & _
                        ", [Zip]" & _
                        ", [AccountBalance]" & _
                        ", [CreditLimit]" & _
                        ", [TotalSales]" & _
                        ", [AccountOpened]" & _
                        ", [LastVisit]" & _
                        ", [TotalVisits]" & _
                        ", [TotalSavings]" & _
                        ", [CurrentDiscount]" & _
                        ", [PriceLevel]" & _
                        ", [TaxExempt]" & _
                        ", [Notes]" & _
                        ", [Title]" & _
                        ", [EmailAddress]" & _
                        ", [DBTimeStamp]" & _
                        ", [TaxNumber]" & _
                        ", [PictureName]" & _
                        ", [DefaultShippingServiceID]" & _
                        ", [PhoneNumber]" & _
                        ", [FaxNumber]" & _
                        ", [CashierID]" & _
                        ", [SalesRepID]" & _
                        ", [Vouchers]" & _
                        ", [ValneVikRecordID]" & _
                        " FROM [Customer]"

            ' One connection per call, disposed by the Using block whether or not Fill succeeds.
            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmdDb As New SqlCommand(strSql, cnDb)
                    ' Timeout in seconds; a SqlException from an overrun is wrapped by the Catch
                    ' below.
                    cmdDb.CommandTimeout = 15

                    Using daDb As New SqlDataAdapter(cmdDb)

                        ' Unlike the table in GetDataRow, this one is not in a Using block,
                        ' because it is handed back to the caller, who then owns it.
                        dtData = New clsDtCustomer
                        ' The row count that Fill returns is not used. An empty [Customer] table
                        ' simply yields an empty clsDtCustomer.
                        daDb.Fill(dtData)

                    End Using
                End Using

                cnDb.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not disguised as a data error.
            Throw

        Catch ex As Exception
            ' Wraps every other error with the method and table named in the message and the
            ' original kept as InnerException.
            Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

        Return dtData

    End Function


    ''' <summary>
    ''' Returns all rows in the order given by caller-supplied ORDER BY text, for example
    ''' "[LastName], [FirstName] DESC". The text is checked before any SQL is built or any
    ''' connection opened, so rejected text costs no round trip to the server.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtCustomer

        Dim dtData As clsDtCustomer

        Try

            ' ORDER BY cannot take a SQL parameter, so the sort text is pasted into the statement
            ' and this pattern is the only check on it. It admits a comma-separated list of plain,
            ' bracketed or dotted column names, each optionally followed by COLLATE and ASC or
            ' DESC. "[LastName] DESC, FirstName" or
            ' "Customer.City" pass; anything with a quote, semicolon, hyphen or parenthesis is
            ' rejected.
            If Not Regex.IsMatch(If(strOrderBy, ""), "^(?:\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+COLLATE\s+\w+)?(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+COLLATE\s+\w+)?(?:\s+(?:ASC|DESC))?\s*)*|\s*)$", RegexOptions.IgnoreCase) Then
                ' This exception is raised inside the Try, so the general Catch below wraps it
                ' again. The caller sees the "clsDbCustomer.GetDataTable: Error retrieving data"
                ' prefix followed by "Invalid sort expression: ...", with this exception as
                ' InnerException.
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            ' strOrderBy is appended as it stands. Nothing, an empty string or blank text passes
            ' the pattern through its whitespace-only branch and leaves ORDER BY with no column,
            ' which the server rejects and the Catch reports. The pattern checks only the shape of
            ' the text, so a well-formed name that is not a column also fails on the server, not
            ' here.
            Dim strSql As String = "SELECT" & _
                        " [AccountNumber]" & _
                        ", [AccountTypeID]" & _
                        ", [Address2]" & _
                        ", [AssessFinanceCharges]" & _
                        ", [Company]" & _
                        ", [Country]" & _
                        ", [CustomDate1]" & _
                        ", [CustomDate2]" & _
                        ", [CustomDate3]" & _
                        ", [CustomDate4]" & _
                        ", [CustomDate5]" & _
                        ", [CustomNumber1]" & _
                        ", [CustomNumber2]" & _
                        ", [CustomNumber3]" & _
                        ", [CustomNumber4]" & _
                        ", [CustomNumber5]" & _
                        ", [CustomText1]" & _
                        ", [CustomText2]" & _
                        ", [CustomText3]" & _
                        ", [CustomText4]" & _
                        ", [CustomText5]" & _
                        ", [GlobalCustomer]" & _
                        ", [HQID]" & _
                        ", [LastStartingDate]" & _
                        ", [LastClosingDate]" & _
                        ", [LastUpdated]" & _
                        ", [LimitPurchase]" & _
                        ", [LastClosingBalance]" & _
                        ", [PrimaryShipToID]" & _
                        ", [State]" & _
                        ", [StoreID]" & _
                        ", [ID]" & _
                        ", [LayawayCustomer]" & _
                        ", [Employee]" & _
                        ", [FirstName]" & _
                        ", [LastName]" & _
                        ", [Address]" & _
                        ", [City]" & _
                        ", [Zip]" & _
                        ", [AccountBalance]" & _
                        ", [CreditLimit]" & _
                        ", [TotalSales]" & _
                        ", [AccountOpened]" & _
                        ", [LastVisit]" & _
                        ", [TotalVisits]" & _
                        ", [TotalSavings]" & _
                        ", [CurrentDiscount]" & _
                        ", [PriceLevel]" & _
                        ", [TaxExempt]" & _
                        ", [Notes]" & _
                        ", [Title]" & _
                        ", [EmailAddress]" & _
                        ", [DBTimeStamp]" & _
                        ", [TaxNumber]" & _
                        ", [PictureName]" & _
                        ", [DefaultShippingServiceID]" & _
                        ", [PhoneNumber]" & _
                        ", [FaxNumber]" & _
                        ", [CashierID]" & _
                        ", [SalesRepID]" & _
                        ", [Vouchers]" & _
                        ", [ValneVikRecordID]" & _
                        " FROM [Customer]" & _
                        " ORDER BY " & strOrderBy

            ' Connection handling is the same as in the unsorted query: opened here and disposed
            ' by End Using.
            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmdDb As New SqlCommand(strSql, cnDb)
                    ' The sort runs on the server, so a large table sorted on a column without an
                    ' index may approach this 15-second limit sooner than the unsorted query.
                    cmdDb.CommandTimeout = 15

                    Using daDb As New SqlDataAdapter(cmdDb)

                        ' Handed back to the caller, who owns it; it is created only after the
                        ' statement, sort text included, has been built.
                        dtData = New clsDtCustomer
                        ' Rows are added to the table in the order the server returns them, so the
                        ' table's row order follows strOrderBy.
                        daDb.Fill(dtData)

                    End Using
                End Using

                cnDb.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped, as in every function here.
            Throw

        Catch ex As Exception
            ' Also wraps the "Invalid sort expression" exception thrown above, so both a rejected
            ' sort and a server error reach the caller as one ApplicationException.
            Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

        Return dtData

    End Function


    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtCustomer

        Dim dtData As clsDtCustomer

        Try

            ' Holds one condition per parameter, in argument order, until they are joined with AND
            ' after the loop.
            Dim lstWhereClause As New List(Of String)

            Dim strSql As String = "SELECT" & _
                        " [AccountNumber]" & _
                        ", [AccountTypeID]" & _
                        ", [Address2]" & _
                        ", [AssessFinanceCharges]" & _
                        ", [Company]" & _
                        ", [Country]" & _
                        ", [CustomDate1]" & _
                        ", [CustomDate2]" & _
                        ", [CustomDate3]" & _
                        ", [CustomDate4]" & _
                        ", [CustomDate5]" & _
                        ", [CustomNumber1]" & _
                        ", [CustomNumber2]" & _
                        ", [CustomNumber3]" & _
                        ", [CustomNumber4]" & _
                        ", [CustomNumber5]" & _
                        ", [CustomText1]" & _
                        ", [CustomText2]" & _
                        ", [CustomText3]" & _
                        ", [CustomText4]" & _
                        ", [CustomText5]" & _
                        ", [GlobalCustomer]" & _
                        ", [HQID]" & _
                        ", [LastStartingDate]" & _
                        ", [LastClosingDate]" & _
                        ", [LastUpdated]" & _
                        ", [LimitPurchase]" & _
                        ", [LastClosingBalance]" & _
                        ", [PrimaryShipToID]" & _
                        ", [State]" & _
                        ", [StoreID]" & _
                        ", [ID]" & _
                        ", [LayawayCustomer]" & _
                        ", [Employee]" & _
                        ", [FirstName]" & _
                        ", [LastName]" & _
                        ", [Address]" & _
                        ", [City]" & _
                        ", [Zip]" & _
                        ", [AccountBalance]" & _
                        ", [CreditLimit]" & _
                        ", [TotalSales]" & _
                        ", [AccountOpened]" & _
                        ", [LastVisit]" & _
                        ", [TotalVisits]" & _
                        ", [TotalSavings]" & _
                        ", [CurrentDiscount]" & _
                        ", [PriceLevel]" & _
                        ", [TaxExempt]" & _
                        ", [Notes]" & _
                        ", [Title]" & _
                        ", [EmailAddress]" & _
                        ", [DBTimeStamp]" & _
                        ", [TaxNumber]" & _
                        ", [PictureName]" & _
                        ", [DefaultShippingServiceID]" & _
                        ", [PhoneNumber]" & _
                        ", [FaxNumber]" & _
                        ", [CashierID]" & _
                        ", [SalesRepID]" & _
                        ", [Vouchers]" & _
                        ", [ValneVikRecordID]" & _
                        " FROM [Customer]"

            ' An empty ParamArray skips the loop. An explicit Nothing array, or a Nothing element,
            ' throws a NullReferenceException here, which the Catch below wraps.
            For Each spParam As SqlParameter In aspParams
                ' The '@' is required because one name serves both as the SQL placeholder and,
                ' stripped, as the column name. "City" without it is rejected here rather than
                ' producing a malformed clause.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Trim removes '@' from both ends, so "@City" becomes "[City] = @City". The column
                ' name comes from the parameter name as it stands, only bracketed. A name that is
                ' not a [Customer] column makes the server reject the statement, and the Catch
                ' below reports that.
                lstWhereClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' WHERE is added only when at least one term exists, since " WHERE " with nothing
            ' after it is invalid SQL; this is what makes a call with no parameters an unfiltered
            ' query.
            If lstWhereClause.Count > 0 Then
                ' Example: two terms give " WHERE [City] = @City AND [StoreID] = @StoreID"; a
                ' single term gets no AND.
                strSql &= " WHERE " & Join(lstWhereClause.ToArray, " AND ")
            End If

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmdDb As New SqlCommand(strSql, cnDb)
                    cmdDb.CommandTimeout = 15

                    ' The caller's own SqlParameter objects are attached, so their values, types
                    ' and sizes are used exactly as given. A SqlParameter can belong to only one
                    ' parameter collection at a time, so objects already attached to another
                    ' command are rejected here.
                    cmdDb.Parameters.AddRange(aspParams)

                    Using daDb As New SqlDataAdapter(cmdDb)

                        dtData = New clsDtCustomer
                        ' Fills the returned table with every row that satisfies all the equality
                        ' terms.
                        daDb.Fill(dtData)

                    End Using
                End Using

                cnDb.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            ' Thread aborts are rethrown unwrapped.
            Throw

        Catch ex As Exception
            ' Wraps parameter-name errors and server errors alike.
            Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

        Return dtData

    End Function


    ''' <summary>
    ''' Combines the equality filter of the ParamArray GetDataTable with a checked ORDER BY. Here
    ''' the sort text is checked only after the WHERE clause is built, so a parameter name without
    ''' '@' is reported ahead of a bad sort expression.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtCustomer

        Dim dtData As clsDtCustomer

        Try

            Dim lstWhereClause As New List(Of String)

            Dim strSql As String = "SELECT" & _
                        " [AccountNumber]" & _
                        ", [AccountTypeID]" & _
                        ", [Address2]" & _
                        ", [AssessFinanceCharges]" & _
                        ", [Company]" & _
                        ", [Country]" & _
                        ", [CustomDate1]" & _
                        ", [CustomDate2]" & _
                        ", [CustomDate3]" & _
                        ", [CustomDate4]" & _
                        ", [CustomDate5]" & _
                        ", [CustomNumber1]" & _
                        ", [CustomNumber2]" & _
                        ", [CustomNumber3]" & _
                        ", [CustomNumber4]" & _
                        ", [CustomNumber5]" & _
                        ", [CustomText1]" & _
                        ", [CustomText2]" & _
                        ", [CustomText3]" & _
                        ", [CustomText4]" & _
                        ", [CustomText5]" & _
                        ", [GlobalCustomer]" & _
                        ", [HQID]" & _
                        ", [LastStartingDate]" & _
                        ", [LastClosingDate]" & _
                        ", [LastUpdated]" & _
                        ", [LimitPurchase]" & _
                        ", [LastClosingBalance]" & _
                        ", [PrimaryShipToID]" & _
                        ", [State]" & _
                        ", [StoreID]" & _
                        ", [ID]" & _
                        ", [LayawayCustomer]" & _
                        ", [Employee]" & _
                        ", [FirstName]" & _
                        ", [LastName]" & _
                        ", [Address]" & _
                        ", [City]" & _
                        ", [Zip]" & _
                        ", [AccountBalance]" & _
                        ", [CreditLimit]" & _
                        ", [TotalSales]" & _
                        ", [AccountOpened]" & _
                        ", [LastVisit]" & _
                        ", [TotalVisits]" & _
                        ", [TotalSavings]" & _
                        ", [CurrentDiscount]" & _
                        ", [PriceLevel]" & _
                        ", [TaxExempt]" & _
                        ", [Notes]" & _
                        ", [Title]" & _
                        ", [EmailAddress]" & _
                        ", [DBTimeStamp]" & _
                        ", [TaxNumber]" & _
                        ", [PictureName]" & _
                        ", [DefaultShippingServiceID]" & _
                        ", [PhoneNumber]" & _
                        ", [FaxNumber]" & _
                        ", [CashierID]" & _
                        ", [SalesRepID]" & _
                        ", [Vouchers]" & _
                        ", [ValneVikRecordID]" & _
                        " FROM [Customer]"

            ' Each parameter must start with '@', and its stripped name becomes the compared
            ' column, exactly as in the unsorted version.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' "@LastName" gives "[LastName] = @LastName", the exact-match form; the Like
                ' variants use LIKE for string values instead.
                lstWhereClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' With no parameters the query is unfiltered but still sorted.
            If lstWhereClause.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhereClause.ToArray, " AND ")
            End If

            ' Same check as in the single-argument GetDataTableSort; it tests the shape of the
            ' text, not whether the named columns exist.
            If Not Regex.IsMatch(If(strOrderBy, ""), "^(?:\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+COLLATE\s+\w+)?(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+COLLATE\s+\w+)?(?:\s+(?:ASC|DESC))?\s*)*|\s*)$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            ' ORDER BY must follow WHERE, which is why it is appended only now. Example:
            ' strOrderBy "[LastName] DESC" with @StoreID gives "... FROM [Customer] WHERE
            ' [StoreID] = @StoreID ORDER BY [LastName] DESC".
            strSql &= " ORDER BY " & strOrderBy

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmdDb As New SqlCommand(strSql, cnDb)
                    cmdDb.CommandTimeout = 15

                    ' Only the filter parameters are attached; the sort text is part of the
                    ' statement itself and needs no parameter.
                    cmdDb.Parameters.AddRange(aspParams)

                    Using daDb As New SqlDataAdapter(cmdDb)

                        dtData = New clsDtCustomer
                        ' Rows arrive filtered by the equality terms and in the requested order.
                        daDb.Fill(dtData)

                    End Using
                End Using

                cnDb.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wraps a rejected sort, a bad parameter name or a server error in one
            ' ApplicationException.
            Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

        Return dtData

    End Function


    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtCustomer

        Dim dtData As clsDtCustomer

        Try

            Dim lstWhereClause As New List(Of String)

            Dim strSql As String = "SELECT" & _
                        " [AccountNumber]" & _
                        ", [AccountTypeID]" & _
                        ", [Address2]" & _
                        ", [AssessFinanceCharges]" & _
                        ", [Company]" & _
                        ", [Country]" & _
                        ", [CustomDate1]" & _
                        ", [CustomDate2]" & _
                        ", [CustomDate3]" & _
                        ", [CustomDate4]" & _
                        ", [CustomDate5]" & _
                        ", [CustomNumber1]" & _
                        ", [CustomNumber2]" & _
                        ", [CustomNumber3]" & _
                        ", [CustomNumber4]" & _
                        ", [CustomNumber5]" & _
                        ", [CustomText1]" & _
                        ", [CustomText2]" & _
                        ", [CustomText3]" & _
                        ", [CustomText4]" & _
                        ", [CustomText5]" & _
                        ", [GlobalCustomer]" & _
                        ", [HQID]" & _
                        ", [LastStartingDate]" & _
                        ", [LastClosingDate]" & _
                        ", [LastUpdated]" & _
                        ", [LimitPurchase]" & _
                        ", [LastClosingBalance]" & _
                        ", [PrimaryShipToID]" & _
                        ", [State]" & _
                        ", [StoreID]" & _
                        ", [ID]" & _
                        ", [LayawayCustomer]" & _
                        ", [Employee]" & _
                        ", [FirstName]" & _
                        ", [LastName]" & _
                        ", [Address]" & _
                        ", [City]" & _
                        ", [Zip]" & _
                        ", [AccountBalance]" & _
                        ", [CreditLimit]" & _
                        ", [TotalSales]" & _
                        ", [AccountOpened]" & _
                        ", [LastVisit]" & _
                        ", [TotalVisits]" & _
                        ", [TotalSavings]" & _
                        ", [CurrentDiscount]" & _
                        ", [PriceLevel]" & _
                        ", [TaxExempt]" & _
                        ", [Notes]" & _
                        ", [Title]" & _
                        ", [EmailAddress]" & _
                        ", [DBTimeStamp]" & _
                        ", [TaxNumber]" & _
                        ", [PictureName]" & _
                        ", [DefaultShippingServiceID]" & _
                        ", [PhoneNumber]" & _
                        ", [FaxNumber]" & _
                        ", [CashierID]" & _
                        ", [SalesRepID]" & _
                        ", [Vouchers]" & _
                        ", [ValneVikRecordID]" & _
                        " FROM [Customer]"

            ' Every parameter is checked for the leading '@', as in the equality versions.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' The choice rests on the runtime type of Value, not on SqlDbType. Integers,
                ' dates, DBNull and a Nothing Value all take '='. Example: @LastName "Sm%" with
                ' @StoreID 2 gives WHERE [LastName] LIKE @LastName AND [StoreID] = @StoreID.
                If TypeOf spParam.Value Is String Then
                    ' A string value with no wildcard characters still uses LIKE, which then
                    ' matches only that exact text.
                    lstWhereClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values keep the plain equality test used by GetDataTable.
                    lstWhereClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' WHERE is added only when there is at least one term, so an empty call returns every
            ' row.
            If lstWhereClause.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhereClause.ToArray, " AND ")
            End If

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmdDb As New SqlCommand(strSql, cnDb)
                    cmdDb.CommandTimeout = 15

                    ' The parameter values themselves carry any wildcards; only the operator in
                    ' the text differs from the equality version.
                    cmdDb.Parameters.AddRange(aspParams)

                    Using daDb As New SqlDataAdapter(cmdDb)

                        dtData = New clsDtCustomer
                        ' Fills the returned table with the rows that satisfy every pattern and
                        ' equality term.
                        daDb.Fill(dtData)

                    End Using
                End Using

                cnDb.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Errors are wrapped the same way as in the other functions here.
            Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

        Return dtData

    End Function


    ''' <summary>
    ''' The pattern filter of GetDataTableLike plus a checked ORDER BY, built in the same order of
    ''' steps as the other ParamArray sort function: filter terms first, then the sort check, then
    ''' ORDER BY.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtCustomer

        Dim dtData As clsDtCustomer

        Try

            Dim lstWhereClause As New List(Of String)

            Dim strSql As String = "SELECT" & _
                        " [AccountNumber]" & _
                        ", [AccountTypeID]" & _
                        ", [Address2]" & _
                        ", [AssessFinanceCharges]" & _
                        ", [Company]" & _
                        ", [Country]" & _
                        ", [CustomDate1]" & _
                        ", [CustomDate2]" & _
                        ", [CustomDate3]" & _
                        ", [CustomDate4]" & _
                        ", [CustomDate5]" & _
                        ", [CustomNumber1]" & _
                        ", [CustomNumber2]" & _
                        ", [CustomNumber3]" & _
                        ", [CustomNumber4]" & _
                        ", [CustomNumber5]" & _
                        ", [CustomText1]" & _
                        ", [CustomText2]" & _
                        ", [CustomText3]" & _
                        ", [CustomText4]" & _
                        ", [CustomText5]" & _
                        ", [GlobalCustomer]" & _
                        ", [HQID]" & _
                        ", [LastStartingDate]" & _
                        ", [LastClosingDate]" & _
                        ", [LastUpdated]" & _
                        ", [LimitPurchase]" & _
                        ", [LastClosingBalance]" & _
                        ", [PrimaryShipToID]" & _
                        ", [State]" & _
                        ", [StoreID]" & _
                        ", [ID]" & _
                        ", [LayawayCustomer]" & _
                        ", [Employee]" & _
                        ", [FirstName]" & _
                        ", [LastName]" & _
                        ", [Address]" & _
                        ", [City]" & _
                        ", [Zip]" & _
                        ", [AccountBalance]" & _
                        ", [CreditLimit]" & _
                        ", [TotalSales]" & _
                        ", [AccountOpened]" & _
                        ", [LastVisit]" & _
                        ", [TotalVisits]" & _
                        ", [TotalSavings]" & _
                        ", [CurrentDiscount]" & _
                        ", [PriceLevel]" & _
                        ", [TaxExempt]" & _
                        ", [Notes]" & _
                        ", [Title]" & _
                        ", [EmailAddress]" & _
                        ", [DBTimeStamp]" & _
                        ", [TaxNumber]" & _
                        ", [PictureName]" & _
                        ", [DefaultShippingServiceID]" & _
                        ", [PhoneNumber]" & _
                        ", [FaxNumber]" & _
                        ", [CashierID]" & _
                        ", [SalesRepID]" & _
                        ", [Vouchers]" & _
                        ", [ValneVikRecordID]" & _
                        " FROM [Customer]"

            ' A name without '@' is rejected before the sort text is even looked at.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' String values take LIKE and all others take '=', decided per parameter, so one
                ' call may mix the two kinds of term.
                If TypeOf spParam.Value Is String Then
                    lstWhereClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhereClause.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstWhereClause.Count > 0 Then
                ' Example: @City "Par%" and @StoreID 3 give " WHERE [City] LIKE @City AND
                ' [StoreID] = @StoreID".
                strSql &= " WHERE " & Join(lstWhereClause.ToArray, " AND ")
            End If

            ' The sort text passes the same pattern used by every Sort function; blank text passes
            ' here but leaves an empty ORDER BY that the server refuses.
            If Not Regex.IsMatch(If(strOrderBy, ""), "^(?:\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+COLLATE\s+\w+)?(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+COLLATE\s+\w+)?(?:\s+(?:ASC|DESC))?\s*)*|\s*)$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            ' Appended after WHERE, for example "... WHERE [City] LIKE @City ORDER BY [City],
            ' [LastName]".
            strSql &= " ORDER BY " & strOrderBy

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmdDb As New SqlCommand(strSql, cnDb)
                    cmdDb.CommandTimeout = 15

                    ' The wildcard values travel as parameter values; only the ORDER BY text is
                    ' pasted into the statement.
                    cmdDb.Parameters.AddRange(aspParams)

                    Using daDb As New SqlDataAdapter(cmdDb)

                        dtData = New clsDtCustomer
                        daDb.Fill(dtData)

                    End Using
                End Using

                cnDb.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wraps a sort rejection, a bad name or a server failure in one ApplicationException.
            Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

        Return dtData

    End Function


    ''' <summary>
    ''' The same ID query as GetDataRow, but the typed table itself is returned, empty when the ID
    ''' matches nothing, so callers test Rows.Count rather than Nothing. An Integer argument binds
    ''' here; SqlParameter arguments bind to the ParamArray overload.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtCustomer

        Dim dtData As clsDtCustomer

        Try

            Dim strSql As String = "SELECT" & _
                        " [AccountNumber]" & _
                        ", [AccountTypeID]" & _
                        ", [Address2]" & _
                        ", [AssessFinanceCharges]" & _
                        ", [Company]" & _
                        ", [Country]" & _
                        ", [CustomDate1]" & _
                        ", [CustomDate2]" & _
                        ", [CustomDate3]" & _
                        ", [CustomDate4]" & _
                        ", [CustomDate5]" & _
                        ", [CustomNumber1]" & _
                        ", [CustomNumber2]" & _
                        ", [CustomNumber3]" & _
                        ", [CustomNumber4]" & _
                        ", [CustomNumber5]" & _
                        ", [CustomText1]" & _
                        ", [CustomText2]" & _
                        ", [CustomText3]" & _
                        ", [CustomText4]" & _
                        ", [CustomText5]" & _
                        ", [GlobalCustomer]" & _
                        ", [HQID]" & _
                        ", [LastStartingDate]" & _
                        ", [LastClosingDate]" & _
                        ", [LastUpdated]" & _
                        ", [LimitPurchase]" & _
                        ", [LastClosingBalance]" & _
                        ", [PrimaryShipToID]" & _
                        ", [State]" & _
                        ", [StoreID]" & _
                        ", [ID]" & _
                        ", [LayawayCustomer]" & _
                        ", [Employee]" & _
                        ", [FirstName]" & _
                        ", [LastName]" & _
                        ", [Address]" & _
                        ", [City]" & _
                        ", [Zip]" & _
                        ", [AccountBalance]" & _
                        ", [CreditLimit]" & _
                        ", [TotalSales]" & _
                        ", [AccountOpened]" & _
                        ", [LastVisit]" & _
                        ", [TotalVisits]" & _
                        ", [TotalSavings]" & _
                        ", [CurrentDiscount]" & _
                        ", [PriceLevel]" & _
                        ", [TaxExempt]" & _
                        ", [Notes]" & _
                        ", [Title]" & _
                        ", [EmailAddress]" & _
                        ", [DBTimeStamp]" & _
                        ", [TaxNumber]" & _
                        ", [PictureName]" & _
                        ", [DefaultShippingServiceID]" & _
                        ", [PhoneNumber]" & _
                        ", [FaxNumber]" & _
                        ", [CashierID]" & _
                        ", [SalesRepID]" & _
                        ", [Vouchers]" & _
                        ", [ValneVikRecordID]" & _
                        " FROM [Customer]" & _
                        " WHERE [ID] = @ID"

            ' A fresh connection for this single-ID lookup, disposed by End Using.
            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmdDb As New SqlCommand(strSql, cnDb)
                    cmdDb.CommandTimeout = 15

                    ' The ID is bound as an Int parameter, as in GetDataRow.
                    cmdDb.Parameters.AddWithValue("@ID", intID)

                    Using daDb As New SqlDataAdapter(cmdDb)

                        ' The caller owns this table; it holds every row with this ID, or none.
                        dtData = New clsDtCustomer
                        daDb.Fill(dtData)

                    End Using
                End Using

                cnDb.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wraps any connection, timeout or server error.
            Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

        Return dtData

    End Function


    ''' <summary>
    ''' Filters by ID and sorts by caller text. The sort text is checked first, before the statement
    ''' is built or a connection opened, as in the single-argument GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtCustomer

        Dim dtData As clsDtCustomer

        Try

            ' Nothing or blank text passes here and leaves "ORDER BY" with no column, which the
            ' server rejects.
            If Not Regex.IsMatch(If(strOrderBy, ""), "^(?:\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+COLLATE\s+\w+)?(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+COLLATE\s+\w+)?(?:\s+(?:ASC|DESC))?\s*)*|\s*)$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            ' The ID is bound as @ID while the sort text is pasted after it, so ORDER BY applies
            ' only to the rows the ID filter keeps.
            Dim strSql As String = "SELECT" & _
                        " [AccountNumber]" & _
                        ", [AccountTypeID]" & _
                        ", [Address2]" & _
                        ", [AssessFinanceCharges]" & _
                        ", [Company]" & _
                        ", [Country]" & _
                        ", [CustomDate1]" & _
                        ", [CustomDate2]" & _
                        ", [CustomDate3]" & _
                        ", [CustomDate4]" & _
                        ", [CustomDate5]" & _
                        ", [CustomNumber1]" & _
                        ", [CustomNumber2]" & _
                        ", [CustomNumber3]" & _
                        ", [CustomNumber4]" & _
                        ", [CustomNumber5]" & _
                        ", [CustomText1]" & _
                        ", [CustomText2]" & _
                        ", [CustomText3]" & _
                        ", [CustomText4]" & _
                        ", [CustomText5]" & _
                        ", [GlobalCustomer]" & _
                        ", [HQID]" & _
                        ", [LastStartingDate]" & _
                        ", [LastClosingDate]" & _
                        ", [LastUpdated]" & _
                        ", [LimitPurchase]" & _
                        ", [LastClosingBalance]" & _
                        ", [PrimaryShipToID]" & _
                        ", [State]" & _
                        ", [StoreID]" & _
                        ", [ID]" & _
                        ", [LayawayCustomer]" & _
                        ", [Employee]" & _
                        ", [FirstName]" & _
                        ", [LastName]" & _
                        ", [Address]" & _
                        ", [City]" & _
                        ", [Zip]" & _
                        ", [AccountBalance]" & _
                        ", [CreditLimit]" & _
                        ", [TotalSales]" & _
                        ", [AccountOpened]" & _
                        ", [LastVisit]" & _
                        ", [TotalVisits]" & _
                        ", [TotalSavings]" & _
                        ", [CurrentDiscount]" & _
                        ", [PriceLevel]" & _
                        ", [TaxExempt]" & _
                        ", [Notes]" & _
                        ", [Title]" & _
                        ", [EmailAddress]" & _
                        ", [DBTimeStamp]" & _
                        ", [TaxNumber]" & _
                        ", [PictureName]" & _
                        ", [DefaultShippingServiceID]" & _
                        ", [PhoneNumber]" & _
                        ", [FaxNumber]" & _
                        ", [CashierID]" & _
                        ", [SalesRepID]" & _
                        ", [Vouchers]" & _
                        ", [ValneVikRecordID]" & _
                        " FROM [Customer]" & _
                        " WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using cnDb As New SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()

                Using cmdDb As New SqlCommand(strSql, cnDb)
                    cmdDb.CommandTimeout = 15

                    ' Added after the command is built; the @ID placeholder in the text is
                    ' resolved from this value.
                    cmdDb.Parameters.AddWithValue("@ID", intID)

                    Using daDb As New SqlDataAdapter(cmdDb)

                        dtData = New clsDtCustomer
                        ' Rows for this ID arrive in the requested order.
                        daDb.Fill(dtData)

                    End Using
                End Using

                cnDb.Close()
            End Using

        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Also wraps the "Invalid sort expression" exception thrown above.
            Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
        End Try

        Return dtData

    End Function

End Class
