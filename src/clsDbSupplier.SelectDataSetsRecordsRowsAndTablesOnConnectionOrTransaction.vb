' Reads rows of the Supplier table through SqlClient and hands them back as the typed containers
' clsDsSupplier, clsDtSupplier or clsDrSupplier. Every method builds one SELECT over the same
' fixed column list, runs it on the caller's connection with a 15-second timeout, and lets a
' SqlDataAdapter fill a fresh container. Filters come either from a single integer matched against
' [ID] or from caller-built SqlParameters, whose names double as column names. The
' transaction-aware methods attach the command to the caller's SqlTransaction, so the connection
' must already be open and own that transaction. Any failure other than a thread abort comes back
' as an ApplicationException that keeps the original as its inner exception.
Partial Friend NotInheritable Class clsDbSupplier

#Region " Data Methods "

    ''' <summary>
    ''' Builds a WHERE clause from aspParams and an optional ORDER BY from strOrderBy, then fills a
    ''' new clsDsSupplier with the matches. String-valued parameters are matched with LIKE and all
    ''' others with =. With no parameters and an empty or Nothing sort, every Supplier row is
    ''' returned in server order.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsSupplier
        Try
            ' Holds one predicate per parameter, in the same order the caller passed them, so the
            ' WHERE clause lists them in argument order.
            Dim astrCriteria As New List(Of String)
            Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] FROM [Supplier]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The parameter name is also used to build the column name, so it must begin with
                ' '@'. This exception is raised inside the Try, so the caller sees it wrapped by
                ' the general catch below.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The branch depends on the runtime type of Value. For example, "@City" with
                ' "Lon%" becomes "[City] LIKE @City", while "@CurrencyID" with 3 becomes
                ' "[CurrencyID] = @CurrencyID". A DBNull or Nothing value is not a String, so it
                ' takes the = branch.
                If TypeOf spParam.Value Is String Then
                    ' Trim("@"c) strips '@' from both ends of the name, so "@City" yields the
                    ' column "City". The value itself stays a bound parameter and is never spliced
                    ' into the text.
                    astrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' Joins all predicates with AND, so every condition must hold. Two parameters give
            ' "WHERE [City] LIKE @City AND [CurrencyID] = @CurrencyID". An empty list adds no
            ' WHERE, which selects the whole table.
            If astrCriteria.Count > 0 Then strSelect &= " WHERE " & Join(astrCriteria.ToArray, " AND ")
            If strOrderBy IsNot Nothing AndAlso (strOrderBy.Contains(";") OrElse strOrderBy.Contains("'") OrElse strOrderBy.Contains("--") OrElse strOrderBy.Contains("/*")) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            ' An ORDER BY is added only when the sort has non-blank text, so Nothing, "" and "   "
            ' all leave the row order to the server.
            If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then strSelect &= " ORDER BY " & strOrderBy
            Using scmdTemp As New SqlClient.SqlCommand(strSelect, scConnection)
                ' The timeout is in seconds. A query still running after 15 seconds fails and is
                ' reported through the general catch.
                scmdTemp.CommandTimeout = 15
                ' The same parameter objects that produced the WHERE text are bound here, so each
                ' name in the SQL has a matching value. A parameter already held by another
                ' command's collection is rejected by AddRange.
                scmdTemp.Parameters.AddRange(aspParams)
                Using sdaTemp As New SqlClient.SqlDataAdapter(scmdTemp)
                    Dim ds As New clsDsSupplier
                    ' Fill writes into the table named "Supplier" inside the typed dataset. If the
                    ' connection is closed, the adapter opens it for the query and closes it again
                    ' afterwards.
                    sdaTemp.Fill(ds, "Supplier")
                    Return ds
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            ' Wraps every other failure, including the validation exceptions thrown above, and
            ' keeps the original as InnerException.
            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Fills a new clsDsSupplier with the rows whose [ID] equals intID. No match leaves the
    ''' "Supplier" table empty, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsSupplier
        Try
            Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] FROM [Supplier] WHERE [ID] = @ID"
            Using scmdTemp As New SqlClient.SqlCommand(strSelect, scConnection)
                scmdTemp.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                scmdTemp.Parameters.AddWithValue("@ID", intID)
                Using sdaTemp As New SqlClient.SqlDataAdapter(scmdTemp)
                    Dim ds As New clsDsSupplier
                    sdaTemp.Fill(ds, "Supplier")
                    Return ds
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Like GetDataSet, but applies the optional sort after the fixed ID filter. The sort is
    ''' validated before any SQL is built, so a rejected sort never reaches the server.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsSupplier
        Try
            If strOrderBy IsNot Nothing AndAlso (strOrderBy.Contains(";") OrElse strOrderBy.Contains("'") OrElse strOrderBy.Contains("--") OrElse strOrderBy.Contains("/*")) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] FROM [Supplier] WHERE [ID] = @ID"
            ' As in the LIKE variant, blank or Nothing sort text adds no ORDER BY clause.
            If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then strSelect &= " ORDER BY " & strOrderBy
            Using scmdTemp As New SqlClient.SqlCommand(strSelect, scConnection)
                scmdTemp.CommandTimeout = 15
                scmdTemp.Parameters.AddWithValue("@ID", intID)
                Using sdaTemp As New SqlClient.SqlDataAdapter(scmdTemp)
                    Dim ds As New clsDsSupplier
                    sdaTemp.Fill(ds, "Supplier")
                    Return ds
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Selects Supplier rows by [ID] into a new dataset, using the same query and result shape as
    ''' GetDataSet with an ID.
    ''' </summary>
    Friend Shared Overloads Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsSupplier
        Try
            Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] FROM [Supplier] WHERE [ID] = @ID"
            Using scmdTemp As New SqlClient.SqlCommand(strSelect, scConnection)
                scmdTemp.CommandTimeout = 15
                scmdTemp.Parameters.AddWithValue("@ID", intID)
                Using sdaTemp As New SqlClient.SqlDataAdapter(scmdTemp)
                    Dim ds As New clsDsSupplier
                    sdaTemp.Fill(ds, "Supplier")
                    Return ds
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException("clsDbSupplier.GetRecord: Error retrieving data from table ""Supplier"": " & exp.Message, exp)
        End Try
    End Function

    Friend Shared Overloads Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsSupplier
        Try
            Dim astrCriteria As New List(Of String)
            Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] FROM [Supplier]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Uses the same name-to-column mapping as the LIKE methods: "@Code" becomes
                ' "[Code] = @Code".
                astrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' No parameters means no WHERE clause, so the dataset receives every Supplier row.
            If astrCriteria.Count > 0 Then strSelect &= " WHERE " & Join(astrCriteria.ToArray, " AND ")
            Using scmdTemp As New SqlClient.SqlCommand(strSelect, scConnection)
                scmdTemp.CommandTimeout = 15
                scmdTemp.Parameters.AddRange(aspParams)
                Using sdaTemp As New SqlClient.SqlDataAdapter(scmdTemp)
                    Dim ds As New clsDsSupplier
                    sdaTemp.Fill(ds, "Supplier")
                    Return ds
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException("clsDbSupplier.GetRecord: Error retrieving data from table ""Supplier"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Returns a dataset like the exact-match GetRecord, except that string values use LIKE.
    ''' Callers supply any wildcards themselves; "Lon%" matches values starting with "Lon". There is
    ''' no sort argument here.
    ''' </summary>
    Friend Shared Overloads Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsSupplier
        Try
            Dim astrCriteria As New List(Of String)
            Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] FROM [Supplier]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only String values switch to LIKE. Numeric, date and DBNull values keep =
                ' semantics.
                If TypeOf spParam.Value Is String Then
                    astrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If astrCriteria.Count > 0 Then strSelect &= " WHERE " & Join(astrCriteria.ToArray, " AND ")
            Using scmdTemp As New SqlClient.SqlCommand(strSelect, scConnection)
                scmdTemp.CommandTimeout = 15
                scmdTemp.Parameters.AddRange(aspParams)
                Using sdaTemp As New SqlClient.SqlDataAdapter(scmdTemp)
                    Dim ds As New clsDsSupplier
                    sdaTemp.Fill(ds, "Supplier")
                    Return ds
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException("clsDbSupplier.GetRecord: Error retrieving data from table ""Supplier"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Runs an unfiltered SELECT inside the caller's transaction and returns the first row read, or
    ''' Nothing if the table is empty. With no ORDER BY, which row comes first is up to the server.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDrSupplier
        ' Stays Nothing unless the filled table has at least one row. That becomes the method's
        ' "not found" result.
        Dim drSingle As clsDrSupplier = Nothing

        Try
            Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] FROM [Supplier]"
            ' Passing stTransaction enlists the command in the caller's transaction. SqlClient
            ' requires this when the connection has an active transaction, and the connection must
            ' be open with that transaction belonging to it.
            Using scmdTemp As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
                scmdTemp.CommandTimeout = 15
                Using sdaTemp As New SqlClient.SqlDataAdapter(scmdTemp)
                    ' The temporary table exists only to receive the fill. A row reference taken
                    ' from it is what the method returns.
                    Using dtTemp As New clsDtSupplier
                        sdaTemp.Fill(dtTemp)
                        If dtTemp.Rows.Count > 0 Then
                            ' Only the first row is kept; any other matches are discarded.
                            drSingle = dtTemp.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & exp.Message, exp)
        End Try

        ' Returned outside the Try so that both the empty case and the found case share one exit.
        Return drSingle
    End Function

    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrSupplier
        Dim drSingle As clsDrSupplier = Nothing

        Try
            Dim astrCriteria As New List(Of String)
            Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] FROM [Supplier]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' No LIKE branch here, so string values are compared exactly.
                astrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' An empty ParamArray leaves the query unfiltered, so the result is the first row of
            ' the whole table.
            If astrCriteria.Count > 0 Then strSelect &= " WHERE " & Join(astrCriteria.ToArray, " AND ")
            Using scmdTemp As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
                scmdTemp.CommandTimeout = 15
                ' Binds the caller's parameters to the transaction-bound command so they match the
                ' @names written into the WHERE text.
                scmdTemp.Parameters.AddRange(aspParams)
                Using sdaTemp As New SqlClient.SqlDataAdapter(scmdTemp)
                    Using dtTemp As New clsDtSupplier
                        sdaTemp.Fill(dtTemp)
                        If dtTemp.Rows.Count > 0 Then
                            drSingle = dtTemp.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & exp.Message, exp)
        End Try

        Return drSingle
    End Function

    ''' <summary>
    ''' Transaction-bound variant of GetRecordLike that returns only the first matching row, or
    ''' Nothing when nothing matches.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrSupplier
        Dim drSingle As clsDrSupplier = Nothing

        Try
            Dim astrCriteria As New List(Of String)
            Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] FROM [Supplier]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' As in the other LIKE methods, a String value such as "A%" produces "[Name] LIKE
                ' @Name" and any other type produces "=".
                If TypeOf spParam.Value Is String Then
                    astrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' With several parameters all conditions must match. With none, the first row of the
            ' whole table is returned.
            If astrCriteria.Count > 0 Then strSelect &= " WHERE " & Join(astrCriteria.ToArray, " AND ")
            Using scmdTemp As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
                scmdTemp.CommandTimeout = 15
                scmdTemp.Parameters.AddRange(aspParams)
                Using sdaTemp As New SqlClient.SqlDataAdapter(scmdTemp)
                    Using dtTemp As New clsDtSupplier
                        sdaTemp.Fill(dtTemp)
                        ' Several rows can satisfy a LIKE pattern, and without an ORDER BY only
                        ' the server-chosen first row is returned.
                        If dtTemp.Rows.Count > 0 Then
                            drSingle = dtTemp.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & exp.Message, exp)
        End Try

        Return drSingle
    End Function

    ''' <summary>
    ''' Fetches the row whose [ID] equals intID within the caller's transaction, or Nothing when
    ''' that ID has no row.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDrSupplier
        Dim drSingle As clsDrSupplier = Nothing

        Try
            Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] FROM [Supplier] WHERE [ID] = @ID"
            Using scmdTemp As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
                scmdTemp.CommandTimeout = 15
                ' The ID is bound as a parameter, not concatenated into the SQL text.
                scmdTemp.Parameters.AddWithValue("@ID", intID)
                Using sdaTemp As New SqlClient.SqlDataAdapter(scmdTemp)
                    Using dtTemp As New clsDtSupplier
                        sdaTemp.Fill(dtTemp)
                        ' Zero rows means no row has that ID. Nothing is returned instead of an
                        ' exception.
                        If dtTemp.Rows.Count > 0 Then
                            drSingle = dtTemp.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch exp As Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & exp.Message, exp)
        End Try

        Return drSingle
    End Function

    ''' <summary>
    ''' Reads every Supplier row inside the caller's transaction into a new clsDtSupplier. The table
    ''' is returned, so unlike in GetDataRow it is not in a Using block, and the caller owns it.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtSupplier
        Try
            Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] FROM [Supplier]"
            Using scmdTemp As New SqlClient.SqlCommand(strSelect, scConnection, stTransaction)
                scmdTemp.CommandTimeout = 15
                Using sdaTemp As New SqlClient.SqlDataAdapter(scmdTemp)
                    Dim dt As New clsDtSupplier
                    ' Fill(dt) loads the typed table directly. An empty Supplier table gives a
                    ' table with zero rows, not Nothing.
                    sdaTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch exp As Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            ' Failures are wrapped with this method's name in the message, and the original is
            ' kept as InnerException.
            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & exp.Message, exp)
        End Try
    End Function

#End Region

End Class
