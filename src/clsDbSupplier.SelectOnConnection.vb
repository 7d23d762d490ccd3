' Runs read-only SELECT queries against the Supplier table over a connection the caller supplies,
' and returns the rows in a new clsDtSupplier or clsDsSupplier. Each method writes out the same
' fixed column list. The filter variants turn each SqlParameter's name into a column predicate,
' joined with AND. In the Like variants, string values are matched with LIKE instead of equality.
' Some variants then append the caller's ORDER BY text; the same parameter objects are bound to
' the command and a SqlDataAdapter fills the result. No state is shared between calls, and every
' failure except a thread abort comes back as an ApplicationException naming the Supplier table.
Option Strict On
Option Explicit On
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic

Partial Friend NotInheritable Class clsDbSupplier

#Region " Public Static Methods - Data Access Methods "

#Region " GetDataTable Methods "

    Friend Shared Function GetDataTableSort(strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplier

        Try

            ' Assigned only inside the adapter block, which either completes or throws into the
            ' Catch below, so it is always set when the method returns.
            Dim dt As clsDtSupplier
            Dim lstWhereClauses As New List(Of String)
            ' Every method in this file carries its own copy of this column list, so a column
            ' added, removed or renamed must be changed in each of them.
            Dim strSQL As String = "SELECT " & _
                         "[Country], " & _
                         "[HQID], " & _
                         "[LastUpdated], " & _
                         "[State], " & _
                         "[ID], " & _
                         "[SupplierName], " & _
                         "[ContactName], " & _
                         "[Address1], " & _
                         "[Address2], " & _
                         "[City], " & _
                         "[Zip], " & _
                         "[EmailAddress], " & _
                         "[WebPageAddress], " & _
                         "[Code], " & _
                         "[DBTimeStamp], " & _
                         "[AccountNumber], " & _
                         "[TaxNumber], " & _
                         "[CurrencyID], " & _
                         "[PhoneNumber], " & _
                         "[FaxNumber], " & _
                         "[CustomText1], " & _
                         "[CustomText2], " & _
                         "[CustomText3], " & _
                         "[CustomText4], " & _
                         "[CustomText5], " & _
                         "[CustomNumber1], " & _
                         "[CustomNumber2], " & _
                         "[CustomNumber3], " & _
                         "[CustomNumber4], " & _
                         "[CustomNumber5], " & _
                         "[CustomDate1], " & _
                         "[CustomDate2], " & _
                         "[CustomDate3], " & _
                         "[CustomDate4], " & _
                         "[CustomDate5], " & _
                         "[Notes], " & _
                         "[Terms], " & _
                         "[ValnevikRecordID] " & _
                     "FROM [Supplier]"

            ' A ParamArray called with no arguments gives an empty array, so no predicates are
            ' built. An explicit Nothing makes For Each throw, and that error is wrapped by the
            ' Catch below.
            For Each sp As SqlParameter In aspParams
                ' This rejection is itself caught by the general handler below, so the caller sees
                ' it inside the "Error retrieving data" wrapper rather than as a bare message.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' The column name is the parameter name with its '@' trimmed, so each parameter
                ' must be named exactly after a Supplier column. For example, "@City" becomes
                ' "[City] = @City". Trim strips every leading and trailing '@', so "@@City" also
                ' yields [City].
                lstWhereClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

            If lstWhereClauses.Count > 0 Then
                ' Two parameters @State and @City give " WHERE [State] = @State AND [City] =
                ' @City". Predicates keep the order in which the parameters were passed.
                strSQL &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")
            End If
            ' strOrderBy goes in as raw SQL text, not as a parameter, so it must be a complete,
            ' valid sort expression such as "[SupplierName] DESC". An empty string leaves a bare
            ' "ORDER BY", and the server's syntax error is wrapped below.
            strSQL &= " ORDER BY " & strOrderBy

            ' The command and the adapter are disposed here, but the connection is not: the caller
            ' keeps ownership of scConnection and must dispose it.
            Using scCmd As New SqlCommand(strSQL, scConnection)

                ' The timeout is in seconds. A query that runs longer fails with a SqlException,
                ' which the Catch below wraps.
                scCmd.CommandTimeout = 15
                ' The parameters are added after the SQL text is built, and the names in the text
                ' come from these same objects, so the placeholders and the bound values always
                ' line up. A SqlParameter can belong to only one parameter collection at a time.
                scCmd.Parameters.AddRange(aspParams)

                Using adp As New SqlDataAdapter(scCmd)

                    dt = New clsDtSupplier
                    ' Fill opens the connection if it is closed and closes it again afterwards. An
                    ' already open connection is left open. The row count that Fill returns is not
                    ' used, so an empty result simply gives an empty table.
                    adp.Fill(dt)

                End Using

            End Using

            Return dt

        Catch thrEx As Threading.ThreadAbortException

            ' Passes a thread abort through unwrapped, so only ordinary failures get the
            ' ApplicationException wrapper below.
            Throw

        Catch Ex As Exception
            ' The original exception is kept as InnerException, so SqlException details such as
            ' the error number stay available to callers.
            Throw New ApplicationException( _
              "clsDbSupplier.GetDataTable: Error retrieving data " & _
              "from table ""Supplier"": " & Ex.Message, Ex)

        End Try

    End Function

    ''' <summary>
    ''' Matches string parameters with LIKE and all other parameters with equality. Because no ORDER
    ''' BY is added, the server returns rows in no guaranteed order.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplier

        Try

            Dim dt As clsDtSupplier
            Dim lstWhereClauses As New List(Of String)
            Dim strSQL As String = "SELECT " & _
                         "[Country], " & _
                         "[HQID], " & _
                         "[LastUpdated], " & _
                         "[State], " & _
                         "[ID], " & _
                         "[SupplierName], " & _
                         "[ContactName], " & _
                         "[Address1], " & _
                         "[Address2], " & _
                         "[City], " & _
                         "[Zip], " & _
                         "[EmailAddress], " & _
                         "[WebPageAddress], " & _
                         "[Code], " & _
                         "[DBTimeStamp], " & _
                         "[AccountNumber], " & _
                         "[TaxNumber], " & _
                         "[CurrencyID], " & _
                         "[PhoneNumber], " & _
                         "[FaxNumber], " & _
                         "[CustomText1], " & _
                         "[CustomText2], " & _
                         "[CustomText3], " & _
                         "[CustomText4], " & _
                         "[CustomText5], " & _
                         "[CustomNumber1], " & _
                         "[CustomNumber2], " & _
                         "[CustomNumber3], " & _
                         "[CustomNumber4], " & _
                         "[CustomNumber5], " & _
                         "[CustomDate1], " & _
                         "[CustomDate2], " & _
                         "[CustomDate3], " & _
                         "[CustomDate4], " & _
                         "[CustomDate5], " & _
                         "[Notes], " & _
                         "[Terms], " & _
                         "[ValnevikRecordID] " & _
                     "FROM [Supplier]"

            For Each sp As SqlParameter In aspParams
                ' As in the sorted variant, this rejection is caught and rewrapped by the general
                ' handler further down.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' The choice depends on the runtime type of Value, not on the parameter's DbType.
                ' A parameter typed as NVarChar but holding Nothing or DBNull.Value is not a
                ' String, so it takes the equality branch.
                If TypeOf (sp.Value) Is String Then
                    ' The code adds no wildcards, so the caller puts them in the value. For
                    ' example, @SupplierName = "Acme%" matches names that start with "Acme", while
                    ' "Acme" with no wildcard matches only that exact text.
                    lstWhereClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    ' Numbers, dates, booleans, Nothing and DBNull.Value all end up here as plain
                    ' equality.
                    lstWhereClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            If lstWhereClauses.Count > 0 Then
                ' Mixed filters combine with AND: @City = "Sea%" and @CurrencyID = 2 give "[City]
                ' LIKE @City AND [CurrencyID] = @CurrencyID".
                strSQL &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")
            End If

            Using scCmd As New SqlCommand(strSQL, scConnection)

                scCmd.CommandTimeout = 15
                ' LIKE and equality predicates bind the same way; only the operator in the SQL
                ' text differs.
                scCmd.Parameters.AddRange(aspParams)

                Using adp As New SqlDataAdapter(scCmd)

                    dt = New clsDtSupplier
                    ' Fill fills the supplied table directly, so the result's columns come from
                    ' the table's own definition plus any the query adds.
                    adp.Fill(dt)

                End Using

            End Using

            Return dt

        Catch thrEx As Threading.ThreadAbortException

            ' Thread aborts are rethrown as they are, outside the wrapper.
            Throw

        Catch Ex As Exception
            Throw New ApplicationException( _
              "clsDbSupplier.GetDataTable: Error retrieving data " & _
              "from table ""Supplier"": " & Ex.Message, Ex)

        End Try

    End Function

    ''' <summary>
    ''' Combines the Like filter rules with a caller-supplied sort. String values use LIKE, other
    ''' values use equality, and the ORDER BY text is appended after any WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplier

        Try

            Dim dt As clsDtSupplier
            Dim lstWhereClauses As New List(Of String)
            Dim strSQL As String = "SELECT " & _
                         "[Country], " & _
                         "[HQID], " & _
                         "[LastUpdated], " & _
                         "[State], " & _
                         "[ID], " & _
                         "[SupplierName], " & _
                         "[ContactName], " & _
                         "[Address1], " & _
                         "[Address2], " & _
                         "[City], " & _
                         "[Zip], " & _
                         "[EmailAddress], " & _
                         "[WebPageAddress], " & _
                         "[Code], " & _
                         "[DBTimeStamp], " & _
                         "[AccountNumber], " & _
                         "[TaxNumber], " & _
                         "[CurrencyID], " & _
                         "[PhoneNumber], " & _
                         "[FaxNumber], " & _
                         "[CustomText1], " & _
                         "[CustomText2], " & _
                         "[CustomText3], " & _
                         "[CustomText4], " & _
                         "[CustomText5], " & _
                         "[CustomNumber1], " & _
                         "[CustomNumber2], " & _
                         "[CustomNumber3], " & _
                         "[CustomNumber4], " & _
                         "[CustomNumber5], " & _
                         "[CustomDate1], " & _
                         "[CustomDate2], " & _
                         "[CustomDate3], " & _
                         "[CustomDate4], " & _
                         "[CustomDate5], " & _
                         "[Notes], " & _
                         "[Terms], " & _
                         "[ValnevikRecordID] " & _
                     "FROM [Supplier]"

            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' As in GetDataTableLike, a String runtime value selects LIKE, and anything else,
                ' including Nothing, selects equality.
                If TypeOf (sp.Value) Is String Then
                    lstWhereClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstWhereClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            If lstWhereClauses.Count > 0 Then
                ' With no parameters, no WHERE clause is written, so the query returns all rows
                ' sorted by strOrderBy.
                strSQL &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")
            End If
            ' The sort is appended after the WHERE clause, which SQL requires. Reversing these two
            ' concatenations would produce invalid SQL.
            strSQL &= " ORDER BY " & strOrderBy

            Using scCmd As New SqlCommand(strSQL, scConnection)

                scCmd.CommandTimeout = 15
                ' The ParamArray objects become owned by this command's collection for the rest of
                ' the call.
                scCmd.Parameters.AddRange(aspParams)

                Using adp As New SqlDataAdapter(scCmd)

                    dt = New clsDtSupplier
                    ' The result is a new table each call. Nothing is cached between calls.
                    adp.Fill(dt)

                End Using

            End Using

            Return dt

        Catch thrEx As Threading.ThreadAbortException

            Throw

        Catch Ex As Exception
            ' Wrapping gives every failure the same ApplicationException type, whether it comes
            ' from the '@' check, the timeout or the server.
            Throw New ApplicationException( _
              "clsDbSupplier.GetDataTable: Error retrieving data " & _
              "from table ""Supplier"": " & Ex.Message, Ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns the Supplier rows whose ID equals intID. If no row matches, the table comes back
    ''' empty rather than an error being raised.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) _
                                                                                    As clsDtSupplier

        Try

            Dim dt As clsDtSupplier
            ' Unlike the ParamArray variants, this WHERE clause is fixed text, so no name checking
            ' or clause building is needed.
            Dim strSQL As String = "SELECT " & _
                         "[Country], " & _
                         "[HQID], " & _
                         "[LastUpdated], " & _
                         "[State], " & _
                         "[ID], " & _
                         "[SupplierName], " & _
                         "[ContactName], " & _
                         "[Address1], " & _
                         "[Address2], " & _
                         "[City], " & _
                         "[Zip], " & _
                         "[EmailAddress], " & _
                         "[WebPageAddress], " & _
                         "[Code], " & _
                         "[DBTimeStamp], " & _
                         "[AccountNumber], " & _
                         "[TaxNumber], " & _
                         "[CurrencyID], " & _
                         "[PhoneNumber], " & _
                         "[FaxNumber], " & _
                         "[CustomText1], " & _
                         "[CustomText2], " & _
                         "[CustomText3], " & _
                         "[CustomText4], " & _
                         "[CustomText5], " & _
                         "[CustomNumber1], " & _
                         "[CustomNumber2], " & _
                         "[CustomNumber3], " & _
                         "[CustomNumber4], " & _
                         "[CustomNumber5], " & _
                         "[CustomDate1], " & _
                         "[CustomDate2], " & _
                         "[CustomDate3], " & _
                         "[CustomDate4], " & _
                         "[CustomDate5], " & _
                         "[Notes], " & _
                         "[Terms], " & _
                         "[ValnevikRecordID] " & _
                     "FROM [Supplier] " & _
                     "WHERE [ID] = @ID"

            Using scCmd As New SqlCommand(strSQL, scConnection)

                scCmd.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int. The name here must match the "@ID" placeholder in the SQL text.
                scCmd.Parameters.AddWithValue("@ID", intID)

                Using adp As New SqlDataAdapter(scCmd)

                    dt = New clsDtSupplier
                    ' Like the other variants, this relies on Fill opening a closed connection and
                    ' restoring its state afterwards.
                    adp.Fill(dt)

                End Using

            End Using

            Return dt

        Catch thrEx As Threading.ThreadAbortException

            ' A thread abort is passed through unchanged.
            Throw

        Catch Ex As Exception
            ' The inner exception holds the server or connection error for diagnosis.
            Throw New ApplicationException( _
              "clsDbSupplier.GetDataTable: Error retrieving data " & _
              "from table ""Supplier"": " & Ex.Message, Ex)

        End Try

    End Function

    ''' <summary>
    ''' Same ID filter as GetDataTable, with the caller's ORDER BY text appended directly in the SQL
    ''' literal. The sort only changes the result when several rows share the ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort(strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) _
                                                                            As clsDtSupplier

        Try

            Dim dt As clsDtSupplier
            ' strOrderBy is concatenated into the text at declaration, so it has to be a valid
            ' sort expression before the command is created.
            Dim strSQL As String = "SELECT " & _
                         "[Country], " & _
                         "[HQID], " & _
                         "[LastUpdated], " & _
                         "[State], " & _
                         "[ID], " & _
                         "[SupplierName], " & _
                         "[ContactName], " & _
                         "[Address1], " & _
                         "[Address2], " & _
                         "[City], " & _
                         "[Zip], " & _
                         "[EmailAddress], " & _
                         "[WebPageAddress], " & _
                         "[Code], " & _
                         "[DBTimeStamp], " & _
                         "[AccountNumber], " & _
                         "[TaxNumber], " & _
                         "[CurrencyID], " & _
                         "[PhoneNumber], " & _
                         "[FaxNumber], " & _
                         "[CustomText1], " & _
                         "[CustomText2], " & _
                         "[CustomText3], " & _
                         "[CustomText4], " & _
                         "[CustomText5], " & _
                         "[CustomNumber1], " & _
                         "[CustomNumber2], " & _
                         "[CustomNumber3], " & _
                         "[CustomNumber4], " & _
                         "[CustomNumber5], " & _
                         "[CustomDate1], " & _
                         "[CustomDate2], " & _
                         "[CustomDate3], " & _
                         "[CustomDate4], " & _
                         "[CustomDate5], " & _
                         "[Notes], " & _
                         "[Terms], " & _
                         "[ValnevikRecordID] " & _
                     "FROM [Supplier] " & _
                     "WHERE [ID] = @ID" & _
                     " ORDER BY " & strOrderBy

            Using scCmd As New SqlCommand(strSQL, scConnection)

                scCmd.CommandTimeout = 15
                ' As in GetDataTable, the value is sent as an int under the name @ID.
                scCmd.Parameters.AddWithValue("@ID", intID)

                Using adp As New SqlDataAdapter(scCmd)

                    dt = New clsDtSupplier
                    ' Rows arrive in the order given by strOrderBy.
                    adp.Fill(dt)

                End Using

            End Using

            Return dt

        Catch thrEx As Threading.ThreadAbortException

            ' A thread abort is rethrown unwrapped.
            Throw

        Catch Ex As Exception
            ' An invalid sort expression shows up here as a wrapped SqlException.
            Throw New ApplicationException( _
              "clsDbSupplier.GetDataTable: Error retrieving data " & _
              "from table ""Supplier"": " & Ex.Message, Ex)

        End Try

    End Function

#End Region

#Region " GetDataSet Methods "

    ''' <summary>
    ''' Loads every Supplier row, with no filter and no sort, into a new dataset.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsSupplier

        Try

            Dim ds As clsDsSupplier
            Dim strSQL As String = "SELECT " & _
                         "[Country], " & _
                         "[HQID], " & _
                         "[LastUpdated], " & _
                         "[State], " & _
                         "[ID], " & _
                         "[SupplierName], " & _
                         "[ContactName], " & _
                         "[Address1], " & _
                         "[Address2], " & _
                         "[City], " & _
                         "[Zip], " & _
                         "[EmailAddress], " & _
                         "[WebPageAddress], " & _
                         "[Code], " & _
                         "[DBTimeStamp], " & _
                         "[AccountNumber], " & _
                         "[TaxNumber], " & _
                         "[CurrencyID], " & _
                         "[PhoneNumber], " & _
                         "[FaxNumber], " & _
                         "[CustomText1], " & _
                         "[CustomText2], " & _
                         "[CustomText3], " & _
                         "[CustomText4], " & _
                         "[CustomText5], " & _
                         "[CustomNumber1], " & _
                         "[CustomNumber2], " & _
                         "[CustomNumber3], " & _
                         "[CustomNumber4], " & _
                         "[CustomNumber5], " & _
                         "[CustomDate1], " & _
                         "[CustomDate2], " & _
                         "[CustomDate3], " & _
                         "[CustomDate4], " & _
                         "[CustomDate5], " & _
                         "[Notes], " & _
                         "[Terms], " & _
                         "[ValnevikRecordID] " & _
                     "FROM [Supplier]"

            ' No parameters are added because the query text has no placeholders.
            Using scCmd As New SqlCommand(strSQL, scConnection)

                scCmd.CommandTimeout = 15

                Using adp As New SqlDataAdapter(scCmd)

                    ds = New clsDsSupplier
                    ' The rows go into the dataset's DataTable named "Supplier", which Fill
                    ' creates if the dataset has no table by that name. Readers of the result
                    ' should look the table up by this name.
                    adp.Fill(ds, "Supplier")

                End Using

            End Using

            ' The dataset is returned after the command and adapter have been disposed. The filled
            ' data does not depend on either of them.
            Return ds

        Catch thrEx As Threading.ThreadAbortException

            Throw

        Catch Ex As Exception
            ' The wrapper message names GetDataSet, and the original error is kept as
            ' InnerException.
            Throw New ApplicationException( _
              "clsDbSupplier.GetDataSet: Error retrieving data " & _
              "from table ""Supplier"": " & Ex.Message, Ex)

        End Try

    End Function

    ''' <summary>
    ''' Loads every Supplier row into a new dataset, ordered by the caller's raw sort text.
    ''' </summary>
    Friend Shared Function GetDataSetSort(strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsSupplier

        Try

            Dim ds As clsDsSupplier
            Dim strSQL As String = "SELECT " & _
                         "[Country], " & _
                         "[HQID], " & _
                         "[LastUpdated], " & _
                         "[State], " & _
                         "[ID], " & _
                         "[SupplierName], " & _
                         "[ContactName], " & _
                         "[Address1], " & _
                         "[Address2], " & _
                         "[City], " & _
                         "[Zip], " & _
                         "[EmailAddress], " & _
                         "[WebPageAddress], " & _
                         "[Code], " & _
                         "[DBTimeStamp], " & _
                         "[AccountNumber], " & _
                         "[TaxNumber], " & _
                         "[CurrencyID], " & _
                         "[PhoneNumber], " & _
                         "[FaxNumber], " & _
                         "[CustomText1], " & _
                         "[CustomText2], " & _
                         "[CustomText3], " & _
                         "[CustomText4], " & _
                         "[CustomText5], " & _
                         "[CustomNumber1], " & _
                         "[CustomNumber2], " & _
                         "[CustomNumber3], " & _
                         "[CustomNumber4], " & _
                         "[CustomNumber5], " & _
                         "[CustomDate1], " & _
                         "[CustomDate2], " & _
                         "[CustomDate3], " & _
                         "[CustomDate4], " & _
                         "[CustomDate5], " & _
                         "[Notes], " & _
                         "[Terms], " & _
                         "[ValnevikRecordID] " & _
                     "FROM [Supplier]" & _
                     " ORDER BY " & strOrderBy

            ' Sort text that is empty or invalid fails when the server parses the query, inside
            ' Fill, and is wrapped below.
            Using scCmd As New SqlCommand(strSQL, scConnection)

                scCmd.CommandTimeout = 15

                Using adp As New SqlDataAdapter(scCmd)

                    ds = New clsDsSupplier
                    ' As in GetDataSet, the rows are placed in the table named "Supplier".
                    adp.Fill(ds, "Supplier")

                End Using

            End Using

            Return ds

        Catch thrEx As Threading.ThreadAbortException

            ' A thread abort is passed through unchanged.
            Throw

        Catch Ex As Exception
            Throw New ApplicationException( _
              "clsDbSupplier.GetDataSet: Error retrieving data " & _
              "from table ""Supplier"": " & Ex.Message, Ex)

        End Try

    End Function

    ''' <summary>
    ''' The dataset counterpart of the equality filter. Each parameter must be named "@" plus a
    ''' Supplier column, all predicates must hold at once, and an empty argument list returns every
    ''' row.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplier

        Try

            Dim ds As clsDsSupplier
            Dim lstWhereClauses As New List(Of String)
            Dim strSQL As String = "SELECT " & _
                         "[Country], " & _
                         "[HQID], " & _
                         "[LastUpdated], " & _
                         "[State], " & _
                         "[ID], " & _
                         "[SupplierName], " & _
                         "[ContactName], " & _
                         "[Address1], " & _
                         "[Address2], " & _
                         "[City], " & _
                         "[Zip], " & _
                         "[EmailAddress], " & _
                         "[WebPageAddress], " & _
                         "[Code], " & _
                         "[DBTimeStamp], " & _
                         "[AccountNumber], " & _
                         "[TaxNumber], " & _
                         "[CurrencyID], " & _
                         "[PhoneNumber], " & _
                         "[FaxNumber], " & _
                         "[CustomText1], " & _
                         "[CustomText2], " & _
                         "[CustomText3], " & _
                         "[CustomText4], " & _
                         "[CustomText5], " & _
                         "[CustomNumber1], " & _
                         "[CustomNumber2], " & _
                         "[CustomNumber3], " & _
                         "[CustomNumber4], " & _
                         "[CustomNumber5], " & _
                         "[CustomDate1], " & _
                         "[CustomDate2], " & _
                         "[CustomDate3], " & _
                         "[CustomDate4], " & _
                         "[CustomDate5], " & _
                         "[Notes], " & _
                         "[Terms], " & _
                         "[ValnevikRecordID] " & _
                     "FROM [Supplier]"

            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' For example, @HQID = 3 becomes "[HQID] = @HQID". A value of Nothing still
                ' produces "=", not "IS NULL".
                lstWhereClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

            If lstWhereClauses.Count > 0 Then
                ' The AND join means that adding parameters can only narrow the result, never
                ' widen it.
                strSQL &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")
            End If

            Using scCmd As New SqlCommand(strSQL, scConnection)

                scCmd.CommandTimeout = 15
                ' The SQL text and the parameter collection come from the same array, so their
                ' names and their order match.
                scCmd.Parameters.AddRange(aspParams)

                Using adp As New SqlDataAdapter(scCmd)

                    ds = New clsDsSupplier
                    ' The filtered rows go into the "Supplier" table of the new dataset.
                    adp.Fill(ds, "Supplier")

                End Using

            End Using

            Return ds

        Catch thrEx As Threading.ThreadAbortException

            Throw

        Catch Ex As Exception
            ' The '@' check, timeouts and server errors all come back through this one wrapper.
            Throw New ApplicationException( _
              "clsDbSupplier.GetDataSet: Error retrieving data " & _
              "from table ""Supplier"": " & Ex.Message, Ex)

        End Try

    End Function

    ''' <summary>
    ''' Equality filter plus sort, filling a dataset. The SQL matches GetDataTableSort's ParamArray
    ''' overload; only the container that receives the rows differs.
    ''' </summary>
    Friend Shared Function GetDataSetSort(strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplier

        Try

            Dim ds As clsDsSupplier
            Dim lstWhereClauses As New List(Of String)
            Dim strSQL As String = "SELECT " & _
                         "[Country], " & _
                         "[HQID], " & _
                         "[LastUpdated], " & _
                         "[State], " & _
                         "[ID], " & _
                         "[SupplierName], " & _
                         "[ContactName], " & _
                         "[Address1], " & _
                         "[Address2], " & _
                         "[City], " & _
                         "[Zip], " & _
                         "[EmailAddress], " & _
                         "[WebPageAddress], " & _
                         "[Code], " & _
                         "[DBTimeStamp], " & _
                         "[AccountNumber], " & _
                         "[TaxNumber], " & _
                         "[CurrencyID], " & _
                         "[PhoneNumber], " & _
                         "[FaxNumber], " & _
                         "[CustomText1], " & _
                         "[CustomText2], " & _
                         "[CustomText3], " & _
                         "[CustomText4], " & _
                         "[CustomText5], " & _
                         "[CustomNumber1], " & _
                         "[CustomNumber2], " & _
                         "[CustomNumber3], " & _
                         "[CustomNumber4], " & _
                         "[CustomNumber5], " & _
                         "[CustomDate1], " & _
                         "[CustomDate2], " & _
                         "[CustomDate3], " & _
                         "[CustomDate4], " & _
                         "[CustomDate5], " & _
                         "[Notes], " & _
                         "[Terms], " & _
                         "[ValnevikRecordID] " & _
                     "FROM [Supplier]"

            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' The column name is the parameter name with its '@' trimmed. An unknown column
                ' name fails on the server, not here.
                lstWhereClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

            If lstWhereClauses.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")
            End If
            ' The sort is appended after the WHERE clause, or straight after FROM when no
            ' parameters were given.
            strSQL &= " ORDER BY " & strOrderBy

            Using scCmd As New SqlCommand(strSQL, scConnection)

                scCmd.CommandTimeout = 15
                scCmd.Parameters.AddRange(aspParams)

                Using adp As New SqlDataAdapter(scCmd)

                    ds = New clsDsSupplier
                    ' The rows keep the server's sort order inside the "Supplier" table.
                    adp.Fill(ds, "Supplier")

                End Using

            End Using

            Return ds

        Catch thrEx As Threading.ThreadAbortException

            Throw

        Catch Ex As Exception
            Throw New ApplicationException( _
              "clsDbSupplier.GetDataSet: Error retrieving data " & _
              "from table ""Supplier"": " & Ex.Message, Ex)

        End Try

    End Function

    ''' <summary>
    ''' The dataset counterpart of GetDataTableLike: LIKE for String values, equality otherwise, and
    ''' no guaranteed row order.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplier

        Try

            Dim ds As clsDsSupplier
            Dim lstWhereClauses As New List(Of String)
            Dim strSQL As String = "SELECT " & _
                         "[Country], " & _
                         "[HQID], " & _
                         "[LastUpdated], " & _
                         "[State], " & _
                         "[ID], " & _
                         "[SupplierName], " & _
                         "[ContactName], " & _
                         "[Address1], " & _
                         "[Address2], " & _
                         "[City], " & _
                         "[Zip], " & _
                         "[EmailAddress], " & _
                         "[WebPageAddress], " & _
                         "[Code], " & _
                         "[DBTimeStamp], " & _
                         "[AccountNumber], " & _
                         "[TaxNumber], " & _
                         "[CurrencyID], " & _
                         "[PhoneNumber], " & _
                         "[FaxNumber], " & _
                         "[CustomText1], " & _
                         "[CustomText2], " & _
                         "[CustomText3], " & _
                         "[CustomText4], " & _
                         "[CustomText5], " & _
                         "[CustomNumber1], " & _
                         "[CustomNumber2], " & _
                         "[CustomNumber3], " & _
                         "[CustomNumber4], " & _
                         "[CustomNumber5], " & _
                         "[CustomDate1], " & _
                         "[CustomDate2], " & _
                         "[CustomDate3], " & _
                         "[CustomDate4], " & _
                         "[CustomDate5], " & _
                         "[Notes], " & _
                         "[Terms], " & _
                         "[ValnevikRecordID] " & _
                     "FROM [Supplier]"

            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Only a value whose runtime type is String switches the operator. The parameter's
                ' SqlDbType is not consulted.
                If TypeOf (sp.Value) Is String Then
                    ' Wildcard characters must already be in the value. For example, "%Ltd"
                    ' matches names that end in "Ltd".
                    lstWhereClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstWhereClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            If lstWhereClauses.Count > 0 Then
                ' For example, @Country = "N%" and @State = "OR" give "[Country] LIKE @Country AND
                ' [State] LIKE @State", because both values are strings.
                strSQL &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")
            End If

            Using scCmd As New SqlCommand(strSQL, scConnection)

                scCmd.CommandTimeout = 15
                scCmd.Parameters.AddRange(aspParams)

                Using adp As New SqlDataAdapter(scCmd)

                    ds = New clsDsSupplier
                    ' The rows go into the dataset's "Supplier" table, the same as in the other
                    ' dataset variants.
                    adp.Fill(ds, "Supplier")

                End Using

            End Using

            Return ds

        Catch thrEx As Threading.ThreadAbortException

            Throw

        Catch Ex As Exception
            ' The wrapper keeps the original exception as InnerException, so callers can still
            ' inspect the underlying SqlException.
            Throw New ApplicationException( _
              "clsDbSupplier.GetDataSet: Error retrieving data " & _
              "from table ""Supplier"": " & Ex.Message, Ex)

        End Try

    End Function

#End Region

#End Region

End Class
