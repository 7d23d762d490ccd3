Option Strict On
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSupplier

#Region " Public Methods - GetDataTable "

    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Loads a DataTable from the [Supplier] table.
    '''   Sorts the result using the sort expression.
    ''' </summary>
    ''' <param name="strOrderBy">The sort order for the results.</param>
    ''' <param name="scConnection">The SQL connection to be used. Must be Open.</param>
    ''' <param name="stTransaction">The SQL transaction to be used, or Null.</param>
    ''' <returns>Returns the populated DataTable.</returns>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtSupplier

        ' Returns every Supplier row, ordered by strOrderBy. The sort text is appended after ORDER
        ' BY exactly as given and is not sent as a parameter. It must therefore be a valid SQL
        ' Server ORDER BY list over the [Supplier] columns, for example "[SupplierName], [ID]
        ' DESC". An empty or unknown expression makes SQL Server reject the statement, and that
        ' reaches the caller as the ApplicationException below. The ThreadAbortException handler
        ' must stay ahead of the general Exception handler: VB uses the first Catch that matches,
        ' so the general one would otherwise wrap it.
        Try

            ' *** Build the SQL string.

            Dim strSql As String = _
                  "SELECT " _
                      & "[Country], " _
                      & "[HQID], " _
                      & "[LastUpdated], " _
                      & "[State], " _
                      & "[ID], " _
                      & "[SupplierName], " _
                      & "[ContactName], " _
                      & "[Address1], " _
                      & "[Address2], " _
                      & "[City], " _
                      & "[Zip], " _
                      & "[EmailAddress], " _
                      & "[WebPageAddress], " _
                      & "[Code], " _
                      & "[DBTimeStamp], " _
                      & "[AccountNumber], " _
                      & "[TaxNumber], " _
                      & "[CurrencyID], " _
                      & "[PhoneNumber], " _
                      & "[FaxNumber], " _
                      & "[CustomText1], " _
                      & "[CustomText2], " _
                      & "[CustomText3], " _
                      & "[CustomText4], " _
                      & "[CustomText5], " _
                      & "[CustomNumber1], " _
                      & "[CustomNumber2], " _
                      & "[CustomNumber3], " _
                      & "[CustomNumber4], " _
                      & "[CustomNumber5], " _
                      & "[CustomDate1], " _
                      & "[CustomDate2], " _
                      & "[CustomDate3], " _
                      & "[CustomDate4], " _
                      & "[CustomDate5], " _
                      & "[Notes], " _
                      & "[Terms], " _
                      & "[ValnevikRecordID] " _
                  & "FROM [Supplier]" _
                  & " ORDER BY " & strOrderBy

            ' *** Prepare to load the DataTable from the Database.

            Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
                ' CommandTimeout is in seconds. A query still running after 15 seconds raises a
                ' SqlException, which the general handler wraps in an ApplicationException.
                cmdToExecute.CommandTimeout = 15
                ' Fill opens the connection itself if it is closed, and closes it again
                ' afterwards. A connection that is already open, as the summary requires, is left
                ' open, so the caller keeps ownership of it. When stTransaction is given it must
                ' belong to scConnection, otherwise the command will not run.
                Using sdaAdapter As New SqlDataAdapter(cmdToExecute)

                    ' *** Create the DataTableSupplier object.

                    Dim dtSupplier As New clsDtSupplier

                    ' *** Load the result set into the DataTableSupplier.

                    sdaAdapter.Fill(dtSupplier)

                    ' Fill has buffered every row before this line, so the returned table stays
                    ' usable after the adapter and command are disposed on leaving the Using
                    ' blocks. Rows keep the order SQL Server sent them in.
                    Return dtSupplier
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException

            ' *** A ThreadAbortException will occur whenever Response.Redirect is called.

            ' *** Do not handle this exception.

            ' *** Cascade the ThreadAbortExceptions.

            Throw

        Catch ex As Exception

            ' *** Throw an ApplicationException that describes what the problem is.

            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

        End Try

    End Function

    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Loads a DataTable from the [Supplier] table, using the supplied 
    '''   parameters to build a WHERE clause filter.
    ''' </summary>
    ''' <param name="scConnection">The SQL connection to be used. Must be Open.</param>
    ''' <param name="stTransaction">The SQL transaction to be used, or Null.</param>
    ''' <param name="aspParams">
    '''   An array of SqlParameters that will generate the WHERE clause.
    '''   Each item in the array is a SqlParameter, created like:
    '''   New SqlParameter("@ColumnName", ColumnValue)
    '''   For example: New SqlParameter("@Age", 21).
    ''' </param>
    ''' <returns>Returns the populated DataTable.</returns>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplier

        ' Builds one equality test per parameter and joins them with AND, so a row is returned
        ' only when every filter matches. For example, New SqlParameter("@City", "Perth") and New
        ' SqlParameter("@Zip", "6000") give " WHERE [City] = @City AND [Zip] = @Zip". Only the
        ' parameter names enter the SQL text; the values travel as parameters. A name that is not
        ' a [Supplier] column makes SQL Server reject the statement. Calling with no parameters
        ' gives an empty array, no WHERE clause, and every row. Passing Nothing as the array makes
        ' the For Each throw a NullReferenceException, and so does a Nothing element; both arrive
        ' wrapped in an ApplicationException.
        Try

            ' *** Build the SQL string.

            ' Build the base SQL string with all columns.

            ' We specify each column individually in case the column order 
            ' in the database changed by a developer.
            ' We do not use the asterisk to return all columns in order as
            ' new columns may have been added to the database unbeknowns 
            ' to the code here.
            ' New columns may also not be supported by this class anyways.
            ' This way we should not get unsupported columns getting returned.

            Dim strSql As String = _
                  "SELECT " _
                      & "[Country], " _
                      & "[HQID], " _
                      & "[LastUpdated], " _
                      & "[State], " _
                      & "[ID], " _
                      & "[SupplierName], " _
                      & "[ContactName], " _
                      & "[Address1], " _
                      & "[Address2], " _
                      & "[City], " _
                      & "[Zip], " _
                      & "[EmailAddress], " _
                      & "[WebPageAddress], " _
                      & "[Code], " _
                      & "[DBTimeStamp], " _
                      & "[AccountNumber], " _
                      & "[TaxNumber], " _
                      & "[CurrencyID], " _
                      & "[PhoneNumber], " _
                      & "[FaxNumber], " _
                      & "[CustomText1], " _
                      & "[CustomText2], " _
                      & "[CustomText3], " _
                      & "[CustomText4], " _
                      & "[CustomText5], " _
                      & "[CustomNumber1], " _
                      & "[CustomNumber2], " _
                      & "[CustomNumber3], " _
                      & "[CustomNumber4], " _
                      & "[CustomNumber5], " _
                      & "[CustomDate1], " _
                      & "[CustomDate2], " _
                      & "[CustomDate3], " _
                      & "[CustomDate4], " _
                      & "[CustomDate5], " _
                      & "[Notes], " _
                      & "[Terms], " _
                      & "[ValnevikRecordID] " _
                  & "FROM [Supplier]"

            ' Build the WHERE clause.

            Dim alstrWhereParameters As New List(Of String)

            ' Add each supplied parameter to the WHERE clause.

            For Each prmFilter As SqlParameter In aspParams

                ' *** Make sure the parameter name starts with an "@" character.

                If prmFilter.ParameterName.StartsWith("@") = False Then

                    ' This is thrown inside the Try, so the caller never sees it directly. The
                    ' general handler below wraps it in a second ApplicationException whose
                    ' message starts with "clsDbSupplier.GetDataTable: Error retrieving data",
                    ' with this one as InnerException. No command exists yet at this point, so
                    ' nothing has reached the database.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmFilter.ParameterName)

                Else

                    ' *** Add a WHERE clause filter parameter.

                    ' *** Add the filter comparison to the WHERE clause parameter array.

                    alstrWhereParameters.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] = " & prmFilter.ParameterName)

                End If

            Next

            ' Does the WHERE clause need to be added?

            If alstrWhereParameters.Count > 0 Then

                ' *** The WHERE clause needs to be added.

                ' Add the WHERE clause to the SQL String.

                strSql &= " WHERE " & Join(alstrWhereParameters.ToArray, " AND ")

            End If

            ' *** Prepare to load the DataTable from the Database.

            Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
                ' The command text already holds every placeholder from the WHERE clause. Each one
                ' must be matched by a parameter of the same name, which AddRange below supplies
                ' from the same array that produced the names.
                cmdToExecute.CommandTimeout = 15

                ' *** Add the filter parameters to the command object.

                ' Add the parameters.

                cmdToExecute.Parameters.AddRange(aspParams)

                ' AddRange on the line above attaches the caller's SqlParameter objects to this
                ' command's collection, and disposing the command does not detach them. A
                ' SqlParameter can belong to only one collection, so passing the same objects to a
                ' second call throws an ArgumentException. Create new parameters for each call.
                Using sdaAdapter As New SqlDataAdapter(cmdToExecute)

                    ' *** Create the DataTableSupplier object.

                    Dim dtSupplier As New clsDtSupplier

                    ' *** Load the result set into the DataTableSupplier.

                    sdaAdapter.Fill(dtSupplier)

                    ' The table is returned even when nothing matched. Zero rows means no supplier
                    ' meets all the filters; it is never Nothing.
                    Return dtSupplier
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException

            ' *** A ThreadAbortException will occur whenever Response.Redirect is called.

            ' *** Do not handle this exception.

            ' *** Cascade the ThreadAbortExceptions.

            Throw

        Catch ex As Exception

            ' *** Throw an ApplicationException that describes what the problem is.

            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

        End Try

    End Function
    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Loads a DataTable from the [Supplier] table, using the supplied 
    '''   parameters to build a WHERE clause filter.
    '''   Sorts the result using the sort expression.
    ''' </summary>
    ''' <param name="strOrderBy">The sort order for the results.</param>
    ''' <param name="scConnection">The SQL connection to be used. Must be Open.</param>
    ''' <param name="stTransaction">The SQL transaction to be used, or Null.</param>
    ''' <param name="aspParams">
    '''   An array of SqlParameters that will generate the WHERE clause.
    '''   Each item in the array is a SqlParameter, created like:
    '''   New SqlParameter("@ColumnName", ColumnValue)
    '''   For example: New SqlParameter("@Age", 21).
    ''' </param>
    ''' <returns>Returns the populated DataTable.</returns>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplier

        ' Builds the same AND-joined equality filter as GetDataTable, then appends ORDER BY after
        ' it, since SQL requires WHERE before ORDER BY. For example, @City with strOrderBy
        ' "[SupplierName]" gives "... FROM [Supplier] WHERE [City] = @City ORDER BY
        ' [SupplierName]". Only the filter values are parameters. strOrderBy goes into the text
        ' verbatim, so an invalid sort expression fails the whole call. No parameters means no
        ' WHERE clause and all rows sorted.
        Try

            ' *** Build the SQL string.

            ' Build the base SQL string with all columns.

            ' We specify each column individually in case the column order 
            ' in the database changed by a developer.
            ' We do not use the asterisk to return all columns in order as
            ' new columns may have been added to the database unbeknowns 
            ' to the code here.
            ' New columns may also not be supported by this class anyways.
            ' This way we should not get unsupported columns getting returned.

            Dim strSql As String = _
                  "SELECT " _
                      & "[Country], " _
                      & "[HQID], " _
                      & "[LastUpdated], " _
                      & "[State], " _
                      & "[ID], " _
                      & "[SupplierName], " _
                      & "[ContactName], " _
                      & "[Address1], " _
                      & "[Address2], " _
                      & "[City], " _
                      & "[Zip], " _
                      & "[EmailAddress], " _
                      & "[WebPageAddress], " _
                      & "[Code], " _
                      & "[DBTimeStamp], " _
                      & "[AccountNumber], " _
                      & "[TaxNumber], " _
                      & "[CurrencyID], " _
                      & "[PhoneNumber], " _
                      & "[FaxNumber], " _
                      & "[CustomText1], " _
                      & "[CustomText2], " _
                      & "[CustomText3], " _
                      & "[CustomText4], " _
                      & "[CustomText5], " _
                      & "[CustomNumber1], " _
                      & "[CustomNumber2], " _
                      & "[CustomNumber3], " _
                      & "[CustomNumber4], " _
                      & "[CustomNumber5], " _
                      & "[CustomDate1], " _
                      & "[CustomDate2], " _
                      & "[CustomDate3], " _
                      & "[CustomDate4], " _
                      & "[CustomDate5], " _
                      & "[Notes], " _
                      & "[Terms], " _
                      & "[ValnevikRecordID] " _
                  & "FROM [Supplier]"

            ' Build the WHERE clause.

            Dim alstrWhereParameters As New List(Of String)

            ' Add each supplied parameter to the WHERE clause.

            For Each prmFilter As SqlParameter In aspParams

                ' *** Make sure the parameter name starts with an "@" character.

                If prmFilter.ParameterName.StartsWith("@") = False Then

                    ' The general handler below rewraps this exception, so callers find this
                    ' message as the InnerException of an ApplicationException.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmFilter.ParameterName)

                Else

                    ' *** Add a WHERE clause filter parameter.

                    ' *** Add the filter comparison to the WHERE clause parameter array.

                    alstrWhereParameters.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] = " & prmFilter.ParameterName)

                End If

            Next

            ' Does the WHERE clause need to be added?

            If alstrWhereParameters.Count > 0 Then

                ' *** The WHERE clause needs to be added.

                ' Add the WHERE clause to the SQL String.

                strSql &= " WHERE " & Join(alstrWhereParameters.ToArray, " AND ")

            End If

            ' Add the Order By clause.

            strSql &= " ORDER BY " & strOrderBy

            ' *** Prepare to load the DataTable from the Database.

            Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
                ' Timeout is in seconds. A slow query fails after 15 seconds and is reported
                ' through the general handler.
                cmdToExecute.CommandTimeout = 15

                ' *** Add the filter parameters to the command object.

                ' Add the parameters.

                cmdToExecute.Parameters.AddRange(aspParams)

                ' The parameters added above stay attached to this command after disposal, so they
                ' cannot be reused in another call.
                Using sdaAdapter As New SqlDataAdapter(cmdToExecute)

                    ' *** Create the DataTableSupplier object.

                    Dim dtSupplier As New clsDtSupplier

                    ' *** Load the result set into the DataTableSupplier.

                    sdaAdapter.Fill(dtSupplier)

                    ' Rows are already buffered and sorted by strOrderBy; an empty table means no
                    ' match.
                    Return dtSupplier
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException

            ' *** A ThreadAbortException will occur whenever Response.Redirect is called.

            ' *** Do not handle this exception.

            ' *** Cascade the ThreadAbortExceptions.

            Throw

        Catch ex As Exception

            ' *** Throw an ApplicationException that describes what the problem is.

            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

        End Try

    End Function
    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Loads a DataTable from the [Supplier] table, using the supplied 
    '''   parameters to build a WHERE clause filter.
    '''   Allows the String parameteres to match filter values Like an input value.
    ''' </summary>
    ''' <param name="scConnection">The SQL connection to be used. Must be Open.</param>
    ''' <param name="stTransaction">The SQL transaction to be used, or Null.</param>
    ''' <param name="aspParams">
    '''   An array of SqlParameters that will generate the WHERE clause.
    '''   Each item in the array is a SqlParameter, created like:
    '''   New SqlParameter("@ColumnName", ColumnValue)
    '''   For example: New SqlParameter("@Age", 21).
    ''' </param>
    ''' <returns>Returns the populated DataTable.</returns>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplier

        ' The comparison chosen for each parameter depends on the runtime type of its Value, not
        ' on its SqlDbType. String values use LIKE, so % and _ in the value act as wildcards. For
        ' example, "@SupplierName" with "North%" matches every name starting with North, and a
        ' value with no wildcard matches like equality. To match a literal % or _, the value must
        ' escape it, for example "50[%]". Non-String values such as numbers and dates use "=".
        ' DBNull.Value is not a String, so it gets "=", which with SQL Server's default null
        ' handling is true for no row and returns an empty table. Filters are joined with AND; no
        ' parameters means all rows.
        Try

            ' *** Build the SQL string.

            ' Build the base SQL string with all columns.

            ' We specify each column individually in case the column order 
            ' in the database changed by a developer.
            ' We do not use the asterisk to return all columns in order as
            ' new columns may have been added to the database unbeknowns 
            ' to the code here.
            ' New columns may also not be supported by this class anyways.
            ' This way we should not get unsupported columns getting returned.

            Dim strSql As String = _
                  "SELECT " _
                      & "[Country], " _
                      & "[HQID], " _
                      & "[LastUpdated], " _
                      & "[State], " _
                      & "[ID], " _
                      & "[SupplierName], " _
                      & "[ContactName], " _
                      & "[Address1], " _
                      & "[Address2], " _
                      & "[City], " _
                      & "[Zip], " _
                      & "[EmailAddress], " _
                      & "[WebPageAddress], " _
                      & "[Code], " _
                      & "[DBTimeStamp], " _
                      & "[AccountNumber], " _
                      & "[TaxNumber], " _
                      & "[CurrencyID], " _
                      & "[PhoneNumber], " _
                      & "[FaxNumber], " _
                      & "[CustomText1], " _
                      & "[CustomText2], " _
                      & "[CustomText3], " _
                      & "[CustomText4], " _
                      & "[CustomText5], " _
                      & "[CustomNumber1], " _
                      & "[CustomNumber2], " _
                      & "[CustomNumber3], " _
                      & "[CustomNumber4], " _
                      & "[CustomNumber5], " _
                      & "[CustomDate1], " _
                      & "[CustomDate2], " _
                      & "[CustomDate3], " _
                      & "[CustomDate4], " _
                      & "[CustomDate5], " _
                      & "[Notes], " _
                      & "[Terms], " _
                      & "[ValnevikRecordID] " _
                  & "FROM [Supplier]"

            ' Build the WHERE clause.

            Dim alstrWhereParameters As New List(Of String)

            ' Add each supplied parameter to the WHERE clause.

            For Each prmFilter As SqlParameter In aspParams

                ' *** Make sure the parameter name starts with an "@" character.

                If prmFilter.ParameterName.StartsWith("@") = False Then

                    ' Rewrapped by the general handler below, like the same check in GetDataTable.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmFilter.ParameterName)

                Else

                    ' *** Add a WHERE clause filter parameter.

                    ' *** Add the filter comparison to the WHERE clause parameter array.

                    ' Is the parameter a String?

                    If TypeOf prmFilter.Value Is String Then

                        ' *** The parameter is a String.

                        ' *** Note that a String parameter value may need to use 
                        ' the "Like" keyword instead of the "=" keyword.

                        ' Add a "Like" comparison to the WHERE clause.

                        alstrWhereParameters.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] LIKE " & prmFilter.ParameterName)

                    Else

                        ' *** The parameter is not a String.

                        ' Add an equality comparison to the WHERE clause.

                        alstrWhereParameters.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] = " & prmFilter.ParameterName)

                    End If

                End If

            Next

            ' Does the WHERE clause need to be added?

            If alstrWhereParameters.Count > 0 Then

                ' *** The WHERE clause needs to be added.

                ' Add the WHERE clause to the SQL String.

                strSql &= " WHERE " & Join(alstrWhereParameters.ToArray, " AND ")

            End If

            ' *** Prepare to load the DataTable from the Database.

            Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
                ' The WHERE text can mix LIKE and "=" tests, but every placeholder still needs a
                ' parameter of the same name from the array added below.
                cmdToExecute.CommandTimeout = 15

                ' *** Add the filter parameters to the command object.

                ' Add the parameters.

                cmdToExecute.Parameters.AddRange(aspParams)

                ' The caller's parameters stay attached to this command after disposal; build new
                ' ones for each call.
                Using sdaAdapter As New SqlDataAdapter(cmdToExecute)

                    ' *** Create the DataTableSupplier object.

                    Dim dtSupplier As New clsDtSupplier

                    ' *** Load the result set into the DataTableSupplier.

                    sdaAdapter.Fill(dtSupplier)

                    ' Zero rows means no supplier matched every pattern and value.
                    Return dtSupplier
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException

            ' *** A ThreadAbortException will occur whenever Response.Redirect is called.

            ' *** Do not handle this exception.

            ' *** Cascade the ThreadAbortExceptions.

            Throw

        Catch ex As Exception

            ' *** Throw an ApplicationException that describes what the problem is.

            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

        End Try

    End Function
    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Loads a DataTable from the [Supplier] table, using the supplied 
    '''   parameters to build a WHERE clause filter.
    '''   Allows the String parameteres to match filter values Like an input value.
    '''   Sorts the result using the sort expression.
    ''' </summary>
    ''' <param name="strOrderBy">The sort order for the results.</param>
    ''' <param name="scConnection">The SQL connection to be used. Must be Open.</param>
    ''' <param name="stTransaction">The SQL transaction to be used, or Null.</param>
    ''' <param name="aspParams">
    '''   An array of SqlParameters that will generate the WHERE clause.
    '''   Each item in the array is a SqlParameter, created like:
    '''   New SqlParameter("@ColumnName", ColumnValue)
    '''   For example: New SqlParameter("@Age", 21).
    ''' </param>
    ''' <returns>Returns the populated DataTable.</returns>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplier

        ' Same per-parameter choice as GetDataTableLike: String values use LIKE, everything else
        ' uses "=". The ORDER BY follows the WHERE clause. For example, @City with "S%" and
        ' strOrderBy "[City], [SupplierName]" gives "... WHERE [City] LIKE @City ORDER BY [City],
        ' [SupplierName]". strOrderBy is inserted as text, not as a parameter, so it must be a
        ' valid sort list over the [Supplier] columns.
        Try

            ' *** Build the SQL string.

            ' Build the base SQL string with all columns.

            ' We specify each column individually in case the column order 
            ' in the database changed by a developer.
            ' We do not use the asterisk to return all columns in order as
            ' new columns may have been added to the database unbeknowns 
            ' to the code here.
            ' New columns may also not be supported by this class anyways.
            ' This way we should not get unsupported columns getting returned.

            Dim strSql As String = _
                  "SELECT " _
                      & "[Country], " _
                      & "[HQID], " _
                      & "[LastUpdated], " _
                      & "[State], " _
                      & "[ID], " _
                      & "[SupplierName], " _
                      & "[ContactName], " _
                      & "[Address1], " _
                      & "[Address2], " _
                      & "[City], " _
                      & "[Zip], " _
                      & "[EmailAddress], " _
                      & "[WebPageAddress], " _
                      & "[Code], " _
                      & "[DBTimeStamp], " _
                      & "[AccountNumber], " _
                      & "[TaxNumber], " _
                      & "[CurrencyID], " _
                      & "[PhoneNumber], " _
                      & "[FaxNumber], " _
                      & "[CustomText1], " _
                      & "[CustomText2], " _
                      & "[CustomText3], " _
                      & "[CustomText4], " _
                      & "[CustomText5], " _
                      & "[CustomNumber1], " _
                      & "[CustomNumber2], " _
                      & "[CustomNumber3], " _
                      & "[CustomNumber4], " _
                      & "[CustomNumber5], " _
                      & "[CustomDate1], " _
                      & "[CustomDate2], " _
                      & "[CustomDate3], " _
                      & "[CustomDate4], " _
                      & "[CustomDate5], " _
                      & "[Notes], " _
                      & "[Terms], " _
                      & "[ValnevikRecordID] " _
                  & "FROM [Supplier]"

            ' Build the WHERE clause.

            Dim alstrWhereParameters As New List(Of String)

            ' Add each supplied parameter to the WHERE clause.

            For Each prmFilter As SqlParameter In aspParams

                ' *** Make sure the parameter name starts with an "@" character.

                If prmFilter.ParameterName.StartsWith("@") = False Then

                    ' Rewrapped by the general handler below; the caller sees it as
                    ' InnerException.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmFilter.ParameterName)

                Else

                    ' *** Add a WHERE clause filter parameter.

                    ' *** Add the filter comparison to the WHERE clause parameter array.

                    ' Is the parameter a String?

                    If TypeOf prmFilter.Value Is String Then

                        ' *** The parameter is a String.

                        ' *** Note that a String parameter value may need to use 
                        ' the "Like" keyword instead of the "=" keyword.

                        ' Add a "Like" comparison to the WHERE clause.

                        alstrWhereParameters.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] LIKE " & prmFilter.ParameterName)

                    Else

                        ' *** The parameter is not a String.

                        ' Add an equality comparison to the WHERE clause.

                        alstrWhereParameters.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] = " & prmFilter.ParameterName)

                    End If

                End If

            Next

            ' Does the WHERE clause need to be added?

            If alstrWhereParameters.Count > 0 Then

                ' *** The WHERE clause needs to be added.

                ' Add the WHERE clause to the SQL String.

                strSql &= " WHERE " & Join(alstrWhereParameters.ToArray, " AND ")

            End If

            ' Add the Order By clause.

            strSql &= " ORDER BY " & strOrderBy

            ' *** Prepare to load the DataTable from the Database.

            Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
                ' Timeout is in seconds; LIKE patterns with a leading % cannot narrow the search
                ' by prefix and are the likeliest to run long.
                cmdToExecute.CommandTimeout = 15

                ' *** Add the filter parameters to the command object.

                ' Add the parameters.

                cmdToExecute.Parameters.AddRange(aspParams)

                ' The parameters added above belong to this command from now on, so a second call
                ' needs fresh objects.
                Using sdaAdapter As New SqlDataAdapter(cmdToExecute)

                    ' *** Create the DataTableSupplier object.

                    Dim dtSupplier As New clsDtSupplier

                    ' *** Load the result set into the DataTableSupplier.

                    sdaAdapter.Fill(dtSupplier)

                    ' Rows are already buffered in the order strOrderBy gave; an empty table means
                    ' no match.
                    Return dtSupplier
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException

            ' *** A ThreadAbortException will occur whenever Response.Redirect is called.

            ' *** Do not handle this exception.

            ' *** Cascade the ThreadAbortExceptions.

            Throw

        Catch ex As Exception

            ' *** Throw an ApplicationException that describes what the problem is.

            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

        End Try

    End Function

    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Loads a DataTable from the [Supplier] table, using the supplied primary key
    '''   value to determine which row to select.
    ''' </summary>
    ''' <param name="scConnection">The SQL connection to be used. Must be Open.</param>
    ''' <param name="stTransaction">The SQL transaction to be used, or Null.</param>
    ''' <param name="intID">The primary key value.</param>
    ''' <returns>Returns the populated DataTable.</returns>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtSupplier

        ' No column name comes from caller input here; the only variable part is the value of @ID.
        ' The summary names [ID] as the primary key, so the result holds one row or none. An ID
        ' that does not exist returns an empty table, not an exception.
        Try

            ' *** Build the SQL string.

            ' We specify each column individually in case the column order 
            ' in the database changed by a developer.
            ' We do not use the asterisk to return all columns in order as
            ' new columns may have been added to the database unbeknowns 
            ' to the code here.
            ' New columns may also not be supported by this class anyways.
            ' This way we should not get unsupported columns getting returned.

            Dim strSql As String = _
                  "SELECT " _
                      & "[Country], " _
                      & "[HQID], " _
                      & "[LastUpdated], " _
                      & "[State], " _
                      & "[ID], " _
                      & "[SupplierName], " _
                      & "[ContactName], " _
                      & "[Address1], " _
                      & "[Address2], " _
                      & "[City], " _
                      & "[Zip], " _
                      & "[EmailAddress], " _
                      & "[WebPageAddress], " _
                      & "[Code], " _
                      & "[DBTimeStamp], " _
                      & "[AccountNumber], " _
                      & "[TaxNumber], " _
                      & "[CurrencyID], " _
                      & "[PhoneNumber], " _
                      & "[FaxNumber], " _
                      & "[CustomText1], " _
                      & "[CustomText2], " _
                      & "[CustomText3], " _
                      & "[CustomText4], " _
                      & "[CustomText5], " _
                      & "[CustomNumber1], " _
                      & "[CustomNumber2], " _
                      & "[CustomNumber3], " _
                      & "[CustomNumber4], " _
                      & "[CustomNumber5], " _
                      & "[CustomDate1], " _
                      & "[CustomDate2], " _
                      & "[CustomDate3], " _
                      & "[CustomDate4], " _
                      & "[CustomDate5], " _
                      & "[Notes], " _
                      & "[Terms], " _
                      & "[ValnevikRecordID] " _
                  & "FROM [Supplier]" _
                  & " WHERE [ID] = @ID"

            ' *** Prepare to load the DataTable from the Database.

            Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
                ' Timeout is in seconds; the general handler reports a timeout as an
                ' ApplicationException.
                cmdToExecute.CommandTimeout = 15

                ' *** Add the filter parameters to the command object.

                ' Add the ID parameter.

                cmdToExecute.Parameters.AddWithValue("@ID", intID)

                ' AddWithValue infers SqlDbType.Int from the Integer argument, so [ID] is compared
                ' against an int parameter. The parameter is created here, so repeated calls never
                ' share parameter objects.
                Using sdaAdapter As New SqlDataAdapter(cmdToExecute)

                    ' *** Create the DataTableSupplier object.

                    Dim dtSupplier As New clsDtSupplier

                    ' *** Load the result set into the DataTableSupplier.

                    sdaAdapter.Fill(dtSupplier)

                    ' Callers should check Rows.Count before reading a row, since an unknown ID
                    ' leaves it at zero.
                    Return dtSupplier
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException

            ' *** A ThreadAbortException will occur whenever Response.Redirect is called.

            ' *** Do not handle this exception.

            ' *** Cascade the ThreadAbortExceptions.

            Throw

        Catch ex As Exception

            ' *** Throw an ApplicationException that describes what the problem is.

            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

        End Try

    End Function
    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Loads a DataTable from the [Supplier] table, using the supplied primary key
    '''   value to determine which row to select.
    ''' </summary>
    ''' <param name="strOrderBy">The sort order for the results.</param>
    ''' <param name="scConnection">The SQL connection to be used. Must be Open.</param>
    ''' <param name="stTransaction">The SQL transaction to be used, or Null.</param>
    ''' <param name="intID">The primary key value.</param>
    ''' <returns>Returns the populated DataTable.</returns>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDtSupplier

        ' Same single-key lookup as the ID overload of GetDataTable, with ORDER BY after the WHERE
        ' clause. If [ID] is unique, the sort has at most one row to order. SQL Server still
        ' parses strOrderBy, though, so an invalid expression fails the call.
        Try

            ' *** Build the SQL string.

            ' We specify each column individually in case the column order 
            ' in the database changed by a developer.
            ' We do not use the asterisk to return all columns in order as
            ' new columns may have been added to the database unbeknowns 
            ' to the code here.
            ' New columns may also not be supported by this class anyways.
            ' This way we should not get unsupported columns getting returned.

            Dim strSql As String = _
                  "SELECT " _
                      & "[Country], " _
                      & "[HQID], " _
                      & "[LastUpdated], " _
                      & "[State], " _
                      & "[ID], " _
                      & "[SupplierName], " _
                      & "[ContactName], " _
                      & "[Address1], " _
                      & "[Address2], " _
                      & "[City], " _
                      & "[Zip], " _
                      & "[EmailAddress], " _
                      & "[WebPageAddress], " _
                      & "[Code], " _
                      & "[DBTimeStamp], " _
                      & "[AccountNumber], " _
                      & "[TaxNumber], " _
                      & "[CurrencyID], " _
                      & "[PhoneNumber], " _
                      & "[FaxNumber], " _
                      & "[CustomText1], " _
                      & "[CustomText2], " _
                      & "[CustomText3], " _
                      & "[CustomText4], " _
                      & "[CustomText5], " _
                      & "[CustomNumber1], " _
                      & "[CustomNumber2], " _
                      & "[CustomNumber3], " _
                      & "[CustomNumber4], " _
                      & "[CustomNumber5], " _
                      & "[CustomDate1], " _
                      & "[CustomDate2], " _
                      & "[CustomDate3], " _
                      & "[CustomDate4], " _
                      & "[CustomDate5], " _
                      & "[Notes], " _
                      & "[Terms], " _
                      & "[ValnevikRecordID] " _
                  & "FROM [Supplier]" _
                  & " WHERE [ID] = @ID" _
                  & " ORDER BY " & strOrderBy

            ' *** Prepare to load the DataTable from the Database.

            Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
                ' Timeout is in seconds.
                cmdToExecute.CommandTimeout = 15

                ' *** Add the filter parameters to the command object.

                ' Add the ID parameter.

                cmdToExecute.Parameters.AddWithValue("@ID", intID)

                ' The @ID parameter is built here from intID as an int, so it belongs only to this
                ' command.
                Using sdaAdapter As New SqlDataAdapter(cmdToExecute)

                    ' *** Create the DataTableSupplier object.

                    Dim dtSupplier As New clsDtSupplier

                    ' *** Load the result set into the DataTableSupplier.

                    sdaAdapter.Fill(dtSupplier)

                    ' An empty table means the ID was not found.
                    Return dtSupplier
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException

            ' *** A ThreadAbortException will occur whenever Response.Redirect is called.

            ' *** Do not handle this exception.

            ' *** Cascade the ThreadAbortExceptions.

            Throw

        Catch ex As Exception

            ' *** Throw an ApplicationException that describes what the problem is.

            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

        End Try

    End Function


#End Region

#Region " Public Methods - GetDataSet "

    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Retrieves all rows in the [Supplier] table, and fills a DataSet
    '''   with the data, then returns the DataSet. The table name is set to "Supplier".
    ''' </summary>
    ''' <param name="scConnection">The SQL connection to be used. Must be Open.</param>
    ''' <param name="stTransaction">The SQL transaction to be used, or Null.</param>
    ''' <returns>Returns the populated DataSet.</returns>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsSupplier

        ' Unlike the DataTable loaders, this fills the data set's table named "Supplier". Fill
        ' uses that name to pick the target table, and adds a new table if the data set has none
        ' of that name. Code reading the result must use the same name, for example
        ' dsSupplier.Tables("Supplier"). Errors carry the "clsDbSupplier.GetDataSet" prefix, which
        ' tells them apart from the DataTable loaders.
        Try

            ' *** Build the SQL string.

            ' We specify each column individually in case the column order 
            ' in the database changed by a developer.
            ' We do not use the asterisk to return all columns in order as
            ' new columns may have been added to the database unbeknowns 
            ' to the code here.
            ' New columns may also not be supported by this class anyways.
            ' This way we should not get unsupported columns getting returned.

            Dim strSql As String = _
                  "SELECT " _
                      & "[Country], " _
                      & "[HQID], " _
                      & "[LastUpdated], " _
                      & "[State], " _
                      & "[ID], " _
                      & "[SupplierName], " _
                      & "[ContactName], " _
                      & "[Address1], " _
                      & "[Address2], " _
                      & "[City], " _
                      & "[Zip], " _
                      & "[EmailAddress], " _
                      & "[WebPageAddress], " _
                      & "[Code], " _
                      & "[DBTimeStamp], " _
                      & "[AccountNumber], " _
                      & "[TaxNumber], " _
                      & "[CurrencyID], " _
                      & "[PhoneNumber], " _
                      & "[FaxNumber], " _
                      & "[CustomText1], " _
                      & "[CustomText2], " _
                      & "[CustomText3], " _
                      & "[CustomText4], " _
                      & "[CustomText5], " _
                      & "[CustomNumber1], " _
                      & "[CustomNumber2], " _
                      & "[CustomNumber3], " _
                      & "[CustomNumber4], " _
                      & "[CustomNumber5], " _
                      & "[CustomDate1], " _
                      & "[CustomDate2], " _
                      & "[CustomDate3], " _
                      & "[CustomDate4], " _
                      & "[CustomDate5], " _
                      & "[Notes], " _
                      & "[Terms], " _
                      & "[ValnevikRecordID] " _
                  & "FROM [Supplier]"

            ' *** Prepare to load the DataTable from the Database.

            Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
                ' Timeout is in seconds; the whole table is read with no filter.
                cmdToExecute.CommandTimeout = 15

                ' Fill opens a closed connection and closes it again afterwards. An open
                ' connection is left open, and a given stTransaction must belong to scConnection.
                Using sdaAdapter As New SqlDataAdapter(cmdToExecute)

                    ' *** Create the DataSet object.

                    Dim dsSupplier As New clsDsSupplier

                    ' *** Load the result set into the DataTable.

                    sdaAdapter.Fill(dsSupplier, "Supplier")

                    ' The data set holds buffered copies of the rows, so it stays usable after the
                    ' command and adapter are disposed.
                    Return dsSupplier
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException

            ' *** A ThreadAbortException will occur whenever Response.Redirect is called.

            ' *** Do not handle this exception.

            ' *** Cascade the ThreadAbortExceptions.

            Throw

        Catch ex As Exception

            ' *** Throw an ApplicationException that describes what the problem is.

            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

        End Try

    End Function
    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Retrieves all rows in the [Supplier] table, and fills a DataSet
    '''   with the data, then returns the DataSet. The table name is set to "Supplier".
    ''' </summary>
    ''' <param name="strOrderBy">The sort order for the results.</param>
    ''' <param name="scConnection">The SQL connection to be used. Must be Open.</param>
    ''' <param name="stTransaction">The SQL transaction to be used, or Null.</param>
    ''' <returns>Returns the populated DataSet.</returns>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsSupplier

        ' Returns all rows in the "Supplier" table of the data set, ordered by strOrderBy. The
        ' sort text is inserted verbatim after ORDER BY. It must be a valid list over the
        ' [Supplier] columns, or SQL Server rejects the statement and the caller gets an
        ' ApplicationException.
        Try

            ' *** Build the SQL string.

            ' We specify each column individually in case the column order 
            ' in the database changed by a developer.
            ' We do not use the asterisk to return all columns in order as
            ' new columns may have been added to the database unbeknowns 
            ' to the code here.
            ' New columns may also not be supported by this class anyways.
            ' This way we should not get unsupported columns getting returned.

            Dim strSql As String = _
                  "SELECT " _
                      & "[Country], " _
                      & "[HQID], " _
                      & "[LastUpdated], " _
                      & "[State], " _
                      & "[ID], " _
                      & "[SupplierName], " _
                      & "[ContactName], " _
                      & "[Address1], " _
                      & "[Address2], " _
                      & "[City], " _
                      & "[Zip], " _
                      & "[EmailAddress], " _
                      & "[WebPageAddress], " _
                      & "[Code], " _
                      & "[DBTimeStamp], " _
                      & "[AccountNumber], " _
                      & "[TaxNumber], " _
                      & "[CurrencyID], " _
                      & "[PhoneNumber], " _
                      & "[FaxNumber], " _
                      & "[CustomText1], " _
                      & "[CustomText2], " _
                      & "[CustomText3], " _
                      & "[CustomText4], " _
                      & "[CustomText5], " _
                      & "[CustomNumber1], " _
                      & "[CustomNumber2], " _
                      & "[CustomNumber3], " _
                      & "[CustomNumber4], " _
                      & "[CustomNumber5], " _
                      & "[CustomDate1], " _
                      & "[CustomDate2], " _
                      & "[CustomDate3], " _
                      & "[CustomDate4], " _
                      & "[CustomDate5], " _
                      & "[Notes], " _
                      & "[Terms], " _
                      & "[ValnevikRecordID] " _
                  & "FROM [Supplier]" _
                  & " ORDER BY " & strOrderBy

            ' *** Prepare to load the DataTable from the Database.

            Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
                ' Timeout is in seconds.
                cmdToExecute.CommandTimeout = 15

                ' Fill leaves an already open connection open and closes one it opened itself.
                Using sdaAdapter As New SqlDataAdapter(cmdToExecute)

                    ' *** Create the DataSetSupplier object.

                    Dim dsSupplier As New clsDsSupplier

                    ' *** Load the result set into the DataTable.

                    sdaAdapter.Fill(dsSupplier, "Supplier")

                    ' The returned data set is independent of the connection once Fill has
                    ' finished.
                    Return dsSupplier
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException

            ' *** A ThreadAbortException will occur whenever Response.Redirect is called.

            ' *** Do not handle this exception.

            ' *** Cascade the ThreadAbortExceptions.

            Throw

        Catch ex As Exception

            ' *** Throw an ApplicationException that describes what the problem is.

            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

        End Try

    End Function
    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Loads a DataSet from the [Supplier] table, using the supplied 
    '''   parameters to build a WHERE clause filter.
    '''   The table name is set to [Supplier].
    ''' </summary>
    ''' <param name="scConnection">The SQL connection to be used. Must be Open.</param>
    ''' <param name="stTransaction">The SQL transaction to be used, or Null.</param>
    ''' <param name="aspParams">
    '''   An array of SqlParameters that will generate the WHERE clause.
    '''   Each item in the array is a SqlParameter, created like:
    '''   New SqlParameter("@ColumnName", ColumnValue)
    '''   For example: New SqlParameter("@Age", 21).
    ''' </param>
    ''' <returns>Returns the populated DataSet.</returns>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplier

        ' Same AND-joined equality filter as GetDataTable, but the rows land in the data set's
        ' "Supplier" table. For example, @Code with "S01" gives " WHERE [Code] = @Code". No
        ' parameters means no WHERE clause and every row. A Nothing array or a Nothing element
        ' throws inside the Try and comes back as an ApplicationException.
        Try

            ' *** Build the SQL string.

            ' Build the base SQL string with all columns.

            ' We specify each column individually in case the column order 
            ' in the database changed by a developer.
            ' We do not use the asterisk to return all columns in order as
            ' new columns may have been added to the database unbeknowns 
            ' to the code here.
            ' New columns may also not be supported by this class anyways.
            ' This way we should not get unsupported columns getting returned.

            Dim strSql As String = _
                  "SELECT " _
                      & "[Country], " _
                      & "[HQID], " _
                      & "[LastUpdated], " _
                      & "[State], " _
                      & "[ID], " _
                      & "[SupplierName], " _
                      & "[ContactName], " _
                      & "[Address1], " _
                      & "[Address2], " _
                      & "[City], " _
                      & "[Zip], " _
                      & "[EmailAddress], " _
                      & "[WebPageAddress], " _
                      & "[Code], " _
                      & "[DBTimeStamp], " _
                      & "[AccountNumber], " _
                      & "[TaxNumber], " _
                      & "[CurrencyID], " _
                      & "[PhoneNumber], " _
                      & "[FaxNumber], " _
                      & "[CustomText1], " _
                      & "[CustomText2], " _
                      & "[CustomText3], " _
                      & "[CustomText4], " _
                      & "[CustomText5], " _
                      & "[CustomNumber1], " _
                      & "[CustomNumber2], " _
                      & "[CustomNumber3], " _
                      & "[CustomNumber4], " _
                      & "[CustomNumber5], " _
                      & "[CustomDate1], " _
                      & "[CustomDate2], " _
                      & "[CustomDate3], " _
                      & "[CustomDate4], " _
                      & "[CustomDate5], " _
                      & "[Notes], " _
                      & "[Terms], " _
                      & "[ValnevikRecordID] " _
                  & "FROM [Supplier]"

            ' Build the WHERE clause.

            Dim alstrWhereParameters As New List(Of String)

            ' Add each supplied parameter to the WHERE clause.

            For Each prmFilter As SqlParameter In aspParams

                ' *** Make sure the parameter name starts with an "@" character.

                If prmFilter.ParameterName.StartsWith("@") = False Then

                    ' Thrown inside the Try, so the caller finds this message as the
                    ' InnerException of the "clsDbSupplier.GetDataSet" ApplicationException,
                    ' before any database access.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmFilter.ParameterName)

                Else

                    ' *** Add a WHERE clause filter parameter.

                    ' *** Add the filter comparison to the WHERE clause parameter array.

                    alstrWhereParameters.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] = " & prmFilter.ParameterName)

                End If

            Next

            ' Does the WHERE clause need to be added?

            If alstrWhereParameters.Count > 0 Then

                ' *** The WHERE clause needs to be added.

                ' Add the WHERE clause to the SQL String.

                strSql &= " WHERE " & Join(alstrWhereParameters.ToArray, " AND ")

            End If

            ' *** Prepare to load the DataTable from the Database.

            Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
                ' Every placeholder in the WHERE text must be matched by a parameter of the same
                ' name, which AddRange below supplies from the same array.
                cmdToExecute.CommandTimeout = 15

                ' *** Add the filter parameters to the command object.

                ' Add the parameters.

                cmdToExecute.Parameters.AddRange(aspParams)

                ' The parameters added above stay attached to this command after disposal, so the
                ' same SqlParameter objects cannot be passed to a second call.
                Using sdaAdapter As New SqlDataAdapter(cmdToExecute)

                    ' *** Create the DataSetSupplier object.

                    Dim dsSupplier As New clsDsSupplier

                    ' *** Load the result set into the DataTable.

                    sdaAdapter.Fill(dsSupplier, "Supplier")

                    ' An empty "Supplier" table means no row met every filter.
                    Return dsSupplier
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException

            ' *** A ThreadAbortException will occur whenever Response.Redirect is called.

            ' *** Do not handle this exception.

            ' *** Cascade the ThreadAbortExceptions.

            Throw

        Catch ex As Exception

            ' *** Throw an ApplicationException that describes what the problem is.

            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

        End Try

    End Function
    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''   Loads a DataSet from the [Supplier] table, using the supplied 
    '''   parameters to build a WHERE clause filter.
    '''   Sorts the result using the sort expression.
    '''   The table name is set to [Supplier].
    ''' </summary>
    ''' <param name="strOrderBy">The sort order for the results.</param>
    ''' <param name="scConnection">The SQL connection to be used. Must be Open.</param>
    ''' <param name="stTransaction">The SQL transaction to be used, or Null.</param>
    ''' <param name="aspParams">
    '''   An array of SqlParameters that will generate the WHERE clause.
    '''   Each item in the array is a SqlParameter, created like:
    '''   New SqlParameter("@ColumnName", ColumnValue)
    '''   For example: New SqlParameter("@Age", 21).
    ''' </param>
    ''' <returns>Returns the populated DataSet.</returns>
    '''--------------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplier

        ' Same equality filter as GetDataSet, followed by ORDER BY, with the result in the
        ' "Supplier" table of the data set. For example, @City with strOrderBy "[Code]" gives "...
        ' WHERE [City] = @City ORDER BY [Code]". Only the filter values are parameters; strOrderBy
        ' is inserted into the text as given.
        Try

            ' *** Build the SQL string.

            ' Build the base SQL string with all columns.

            ' We specify each column individually in case the column order 
            ' in the database changed by a developer.
            ' We do not use the asterisk to return all columns in order as
            ' new columns may have been added to the database unbeknowns 
            ' to the code here.
            ' New columns may also not be supported by this class anyways.
            ' This way we should not get unsupported columns getting returned.

            Dim strSql As String = _
                  "SELECT " _
                      & "[Country], " _
                      & "[HQID], " _
                      & "[LastUpdated], " _
                      & "[State], " _
                      & "[ID], " _
                      & "[SupplierName], " _
                      & "[ContactName], " _
                      & "[Address1], " _
                      & "[Address2], " _
                      & "[City], " _
                      & "[Zip], " _
                      & "[EmailAddress], " _
                      & "[WebPageAddress], " _
                      & "[Code], " _
                      & "[DBTimeStamp], " _
                      & "[AccountNumber], " _
                      & "[TaxNumber], " _
                      & "[CurrencyID], " _
                      & "[PhoneNumber], " _
                      & "[FaxNumber], " _
                      & "[CustomText1], " _
                      & "[CustomText2], " _
                      & "[CustomText3], " _
                      & "[CustomText4], " _
                      & "[CustomText5], " _
                      & "[CustomNumber1], " _
                      & "[CustomNumber2], " _
                      & "[CustomNumber3], " _
                      & "[CustomNumber4], " _
                      & "[CustomNumber5], " _
                      & "[CustomDate1], " _
                      & "[CustomDate2], " _
                      & "[CustomDate3], " _
                      & "[CustomDate4], " _
                      & "[CustomDate5], " _
                      & "[Notes], " _
                      & "[Terms], " _
                      & "[ValnevikRecordID] " _
                  & "FROM [Supplier]"

            ' Build the WHERE clause.

            Dim alstrWhereParameters As New List(Of String)

            ' Add each supplied parameter to the WHERE clause.

            For Each prmFilter As SqlParameter In aspParams

                ' *** Make sure the parameter name starts with an "@" character.

                If prmFilter.ParameterName.StartsWith("@") = False Then

                    ' Rewrapped by the general handler below, like the same check in GetDataSet.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmFilter.ParameterName)

                Else

                    ' *** Add a WHERE clause filter parameter.

                    ' *** Add the filter comparison to the WHERE clause parameter array.

                    alstrWhereParameters.Add("[" & prmFilter.ParameterName.Trim("@"c) & "] = " & prmFilter.ParameterName)

                End If

            Next

            ' Does the WHERE clause need to be added?

            If alstrWhereParameters.Count > 0 Then

                ' *** The WHERE clause needs to be added.

                ' Add the WHERE clause to the SQL String.

                strSql &= " WHERE " & Join(alstrWhereParameters.ToArray, " AND ")

            End If

            ' Add the Order By clause.

            strSql &= " ORDER BY " & strOrderBy

            ' *** Prepare to load the DataTable from the Database.

            Using cmdToExecute As New SqlCommand(strSql, scConnection, stTransaction)
                ' Timeout is in seconds.
                cmdToExecute.CommandTimeout = 15

                ' *** Add the filter parameters to the command object.

                ' Add the parameters.

                cmdToExecute.Parameters.AddRange(aspParams)

                ' The caller's parameters now belong to this command's collection; build new ones
                ' for each call.
                Using sdaAdapter As New SqlDataAdapter(cmdToExecute)

                    ' *** Create the DataSetSupplier object.

                    Dim dsSupplier As New clsDsSupplier

                    ' *** Load the result set into the DataTable.

                    sdaAdapter.Fill(dsSupplier, "Supplier")

                    ' Rows are already buffered in the "Supplier" table in strOrderBy order; an
                    ' empty table means no match.
                    Return dsSupplier
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException

            ' *** A ThreadAbortException will occur whenever Response.Redirect is called.

            ' *** Do not handle this exception.

            ' *** Cascade the ThreadAbortExceptions.

            Throw

        Catch ex As Exception

            ' *** Throw an ApplicationException that describes what the problem is.

            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

        End Try

    End Function

#End Region

End Class
