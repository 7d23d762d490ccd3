' Reads rows of the DORREZO_Profile SQL Server table into typed dataset, table and row objects,
' each method sending a SELECT of the same thirty columns through a SqlDataAdapter. The filtered
' variants turn every SqlParameter into one WHERE condition on the column named after the
' parameter. The conditions are ANDed and use equality, or LIKE for String values in the Like
' variants, and the same parameter array is then attached to the command. Row methods fill a
' throwaway typed table and return its first row or Nothing, while table and dataset methods
' return what was filled, which is empty when nothing matches. Every method rethrows
' ThreadAbortException unchanged and wraps any other failure in an ApplicationException that keeps
' the original as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDORREZO_Profile

#Region " GetRecordLike "
    ''' <summary>
    ''' Fills a new typed dataset rather than a bare table, with string parameters matched by LIKE
    ''' and all others by equality. The command gets no transaction, so SqlClient refuses to run it
    ''' on a connection that has a pending local transaction; use GetDataTableLike in that case.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
                                         ByVal ParamArray aspParams As SqlParameter()) _
                                         As clsDsDORREZO_Profile

        ' Everything below, including the '@' name check, sits inside this Try, so even that
        ' check's ApplicationException reaches the caller wrapped a second time by the generic
        ' catch.
        Try

            ' Holds one condition per parameter, in argument order, and this order fixes the order
            ' of the ANDed terms.
            Dim alConditions As New List(Of String)
            Dim spParameter As SqlParameter
            Dim strSql As String

            ' Add the base query.
            strSql = "SELECT [ID], " & _
                    "[Code], " & _
                    "[Description], " & _
                    "[SeqNoInMatrix], " & _
                    "[UseAttributes], " & _
                    "[UserFields], " & _
                    "[CreateMode], " & _
                    "[CreateQty], " & _
                    "[MatrixTitleID1], " & _
                    "[MatrixTitleID2], " & _
                    "[MatrixTitleID3], " & _
                    "[ItemLookupCodeMask], " & _
                    "[DescriptionMask], " & _
                    "[ExtendedDescriptionMask], " & _
                    "[BinLocationMask], " & _
                    "[SubDescription1Mask], " & _
                    "[SubDescription2Mask], " & _
                    "[SubDescription3Mask], " & _
                    "[LinkedLookupCodeMask], " & _
                    "[LinkedDescriptionMask], " & _
                    "[FormulaOrder], " & _
                    "[CostFormula], " & _
                    "[ReplacementCostFormula], " & _
                    "[PriceFormula], " & _
                    "[PriceAFormula], " & _
                    "[PriceBFormula], " & _
                    "[PriceCFormula], " & _
                    "[ItemTaxID], " & _
                    "[ItemBarcodeFormat], " & _
                    "[SupplierTaxRate] " & _
                    "FROM [DORREZO_Profile]"

            ' Build the WHERE Clause using given parameters.
            ' Each parameter corresponds to a column in the table.  The where
            ' clause ANDs simple equality or LIKE matches for each column.
            For Each spParameter In aspParams
                ' A name such as "Code" is rejected before any SQL is sent. Trim removes '@' from
                ' both ends, so the bracketed column name is the parameter name without its '@'
                ' characters.
                If Not spParameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                ' A parameter whose Value is Nothing or DBNull is not a String and so takes the
                ' equality branch below. Only String values get LIKE, so '%' and '_' inside them
                ' act as wildcards.
                If TypeOf spParameter.Value Is String Then
                    ' The column name is the parameter name with @ trimmed from both ends and put
                    ' in brackets, so "@Code" holding "AB%" gives "[Code] LIKE @Code". The name
                    ' must match a column of DORREZO_Profile or SQL Server rejects the query.
                    alConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
                Else
                    ' Non-string values such as an Int32 ID give a plain comparison, e.g. "@ID"
                    ' holding 5 gives "[ID] = @ID".
                    alConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
                End If
            Next

            ' Apply the WHERE conditions to the SQL statement.
            If alConditions.Count > 0 Then
                ' With "@Code" = "A%" and "@ItemTaxID" = 3 the text becomes " WHERE [Code] LIKE
                ' @Code AND [ItemTaxID] = @ItemTaxID". With no parameters no WHERE is added and
                ' the whole table is read.
                strSql &= " WHERE " & Join(alConditions.ToArray, " AND ")
            End If

            ' Only the connection is passed here, so the command runs outside any transaction.
            Using sqlCmd As New SqlClient.SqlCommand(strSql, scConnection)

                ' A query that runs longer than 15 seconds fails with a SqlException, which the
                ' generic catch below wraps.
                sqlCmd.CommandTimeout = 15
                ' The placeholders written into the WHERE text are bound by name to these same
                ' parameter objects. The array that named the columns is the one that supplies the
                ' values.
                sqlCmd.Parameters.AddRange(aspParams)

                ' The adapter runs the command it wraps, so the text, timeout and parameters set
                ' above are the ones used.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

                    ' The function name serves as the result variable. If Fill throws, the catch
                    ' replaces the result with an exception, so a caller never receives a
                    ' half-filled dataset.
                    GetRecordLike = New clsDsDORREZO_Profile
                    ' Fill opens a closed connection and closes it again afterwards, but leaves an
                    ' already open connection open. The results go into the dataset table named
                    ' "DORREZO_Profile".
                    sdaDataAdapter.Fill(GetRecordLike, "DORREZO_Profile")

                End Using ' sdaDataAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

            End Using ' sqlCmd As New SqlClient.SqlCommand(strSql, scConnection)

        Catch ex As Threading.ThreadAbortException
            ' Do not capture ThreadAbortExceptions.
            Throw

        Catch ex As Exception
            ' The inner SqlException is kept as InnerException, so callers can still read its
            ' number and details after the wrap.
            Throw New ApplicationException("clsDbDORREZO_Profile.GetRecord: " & _
                                           "Error retrieving data from table ""DORREZO_Profile""" & _
                                           ": " & ex.Message, ex)

        End Try

    End Function
#End Region

#Region " GetDatarow "
    ''' <summary>
    ''' Reads the whole table with no filter or ORDER BY and returns the first row the server sends,
    ''' or Nothing when the table is empty. Which row comes first is not fixed when there are
    ''' several.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                      ByVal stTransaction As SqlTransaction) As clsDbDORREZO_Profile.clsDrDORREZO_Profile

        ' Preset so that an empty result, where the assignment below never runs, returns Nothing.
        GetDataRow = Nothing

        ' Any SQL or connection failure below ends in the catch blocks, never in a partial result.
        Try

            Dim strQuery As String

            ' Add the base query.
            strQuery = "SELECT [ID], " & _
                    "[Code], " & _
                    "[Description], " & _
                    "[SeqNoInMatrix], " & _
                    "[UseAttributes], " & _
                    "[UserFields], " & _
                    "[CreateMode], " & _
                    "[CreateQty], " & _
                    "[MatrixTitleID1], " & _
                    "[MatrixTitleID2], " & _
                    "[MatrixTitleID3], " & _
                    "[ItemLookupCodeMask], " & _
                    "[DescriptionMask], " & _
                    "[ExtendedDescriptionMask], " & _
                    "[BinLocationMask], " & _
                    "[SubDescription1Mask], " & _
                    "[SubDescription2Mask], " & _
                    "[SubDescription3Mask], " & _
                    "[LinkedLookupCodeMask], " & _
                    "[LinkedDescriptionMask], " & _
                    "[FormulaOrder], " & _
                    "[CostFormula], " & _
                    "[ReplacementCostFormula], " & _
                    "[PriceFormula], " & _
                    "[PriceAFormula], " & _
                    "[PriceBFormula], " & _
                    "[PriceCFormula], " & _
                    "[ItemTaxID], " & _
                    "[ItemBarcodeFormat], " & _
                    "[SupplierTaxRate] " & _
                    "FROM [DORREZO_Profile]"

            ' stTransaction may be Nothing when the connection has no pending transaction. If one
            ' is pending, it must be passed here or SqlClient rejects the command.
            Using sqlCmd As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)

                ' Same 15-second limit as every other query in this class.
                sqlCmd.CommandTimeout = 15

                ' Fill opens a closed connection for the call and closes it again, leaving an
                ' already open connection open.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

                    ' The typed table is disposed at End Using, but Dispose does not remove its
                    ' rows, so the returned row stays readable afterwards.
                    Using dt As New clsDbDORREZO_Profile.clsDtDORREZO_Profile

                        ' All rows of the table are transferred and loaded here, even though only
                        ' one is returned.
                        sdaDataAdapter.Fill(dt)
                        ' Only the first row is kept. When the table is empty the preset Nothing
                        ' stays as the result.
                        If dt.Rows.Count > 0 Then GetDataRow = dt.Rows(0)

                    End Using ' dt As New clsDbDORREZO_Profile.clsDtDORREZO_Profile

                End Using ' sdaDataAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

            End Using ' sqlCmd As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)

        Catch ex As Threading.ThreadAbortException
            ' Do not catch ThreadAbortExceptions.
            Throw

        Catch ex As Exception
            ' Wraps the failure and keeps the original exception as InnerException.
            Throw New ApplicationException("clsDbDORREZO_Profile.GetDataRow: " & _
                                           "Error retrieving data from table ""DORREZO_Profile""" & _
                                           ": " & ex.Message, ex)

        End Try

    End Function
    
    ''' <summary>
    ''' Returns the first row whose columns equal every given parameter, or Nothing. Strings are
    ''' matched by equality too, so "AB%" matches only the literal text "AB%", not codes starting
    ''' with AB.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                      ByVal stTransaction As SqlTransaction, _
                                      ByVal ParamArray aspParams As SqlParameter()) As clsDbDORREZO_Profile.clsDrDORREZO_Profile

        ' Preset so that no match, or no rows at all, returns Nothing.
        GetDataRow = Nothing
        ' The '@' check's exception is thrown inside this Try and so reaches the caller wrapped by
        ' the generic catch.
        Try

            ' One equality condition per parameter, in argument order.
            Dim alConditions As New List(Of String)
            Dim spParameter As SqlParameter
            Dim strSql As String

            ' Add the base query.
            strSql = "SELECT [ID], " & _
                    "[Code], " & _
                    "[Description], " & _
                    "[SeqNoInMatrix], " & _
                    "[UseAttributes], " & _
                    "[UserFields], " & _
                    "[CreateMode], " & _
                    "[CreateQty], " & _
                    "[MatrixTitleID1], " & _
                    "[MatrixTitleID2], " & _
                    "[MatrixTitleID3], " & _
                    "[ItemLookupCodeMask], " & _
                    "[DescriptionMask], " & _
                    "[ExtendedDescriptionMask], " & _
                    "[BinLocationMask], " & _
                    "[SubDescription1Mask], " & _
                    "[SubDescription2Mask], " & _
                    "[SubDescription3Mask], " & _
                    "[LinkedLookupCodeMask], " & _
                    "[LinkedDescriptionMask], " & _
                    "[FormulaOrder], " & _
                    "[CostFormula], " & _
                    "[ReplacementCostFormula], " & _
                    "[PriceFormula], " & _
                    "[PriceAFormula], " & _
                    "[PriceBFormula], " & _
                    "[PriceCFormula], " & _
                    "[ItemTaxID], " & _
                    "[ItemBarcodeFormat], " & _
                    "[SupplierTaxRate] " & _
                    "FROM [DORREZO_Profile]"

            ' Build the WHERE Clause using given parameters.
            ' Each parameter corresponds to a column in the table.  The where
            ' clause ANDs simple equality matches for each column.
            For Each spParameter In aspParams
                ' Rejects a name without a leading '@' before any SQL is built or sent.
                If Not spParameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                ' Every parameter gives "[Column] = @Column" whatever its value type; e.g. "@Code"
                ' gives "[Code] = @Code".
                alConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
            Next

            ' Apply the WHERE conditions to the SQL statement.
            If alConditions.Count > 0 Then
                ' Two parameters "@Code" and "@CreateMode" give " WHERE [Code] = @Code AND
                ' [CreateMode] = @CreateMode". With none, every row qualifies and the first one
                ' read is returned.
                strSql &= " WHERE " & Join(alConditions.ToArray, " AND ")
            End If

            ' Runs inside the caller's transaction when one is given, so rows that transaction has
            ' written but not committed are visible to it.
            Using sqlCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                ' Queries slower than 15 seconds fail and are wrapped below.
                sqlCmd.CommandTimeout = 15
                ' The placeholder names in the WHERE text resolve against these same parameter
                ' objects.
                sqlCmd.Parameters.AddRange(aspParams)

                ' The adapter opens the connection only if it is closed, and restores that state
                ' afterwards.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

                    ' A throwaway typed table that only carries the first row out of this method.
                    Using dt As New clsDbDORREZO_Profile.clsDtDORREZO_Profile

                        ' Loads every matching row, not just the first.
                        sdaDataAdapter.Fill(dt)
                        ' When several rows match, the one returned is whichever the server sent
                        ' first, since there is no ORDER BY.
                        If dt.Rows.Count > 0 Then GetDataRow = dt.Rows(0)

                    End Using ' dt As New clsDbDORREZO_Profile.clsDtDORREZO_Profile

                End Using ' sdaDataAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

            End Using ' sqlCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

        Catch ex As Threading.ThreadAbortException
            ' Do not catch ThreadAbortExceptions.
            Throw

        Catch ex As Exception
            ' Wraps the failure and keeps the original exception as InnerException.
            Throw New ApplicationException("clsDbDORREZO_Profile.GetDataRow: " & _
                                           "Error retrieving data from table ""DORREZO_Profile""" & _
                                           ": " & ex.Message, ex)

        End Try

    End Function

    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
                                          ByVal stTransaction As SqlTransaction, _
                                          ByVal ParamArray aspParams As SqlParameter()) As clsDbDORREZO_Profile.clsDrDORREZO_Profile

        ' Preset so that no match returns Nothing.
        GetDataRowLike = Nothing
        ' The name check below throws inside this Try, so its message arrives wrapped by the
        ' generic catch.
        Try

            ' Conditions in argument order, later ANDed.
            Dim alConditions As New List(Of String)
            Dim spParameter As SqlParameter
            Dim strSql As String

            ' Add the base query.
            strSql = "SELECT [ID], " & _
                    "[Code], " & _
                    "[Description], " & _
                    "[SeqNoInMatrix], " & _
                    "[UseAttributes], " & _
                    "[UserFields], " & _
                    "[CreateMode], " & _
                    "[CreateQty], " & _
                    "[MatrixTitleID1], " & _
                    "[MatrixTitleID2], " & _
                    "[MatrixTitleID3], " & _
                    "[ItemLookupCodeMask], " & _
                    "[DescriptionMask], " & _
                    "[ExtendedDescriptionMask], " & _
                    "[BinLocationMask], " & _
                    "[SubDescription1Mask], " & _
                    "[SubDescription2Mask], " & _
                    "[SubDescription3Mask], " & _
                    "[LinkedLookupCodeMask], " & _
                    "[LinkedDescriptionMask], " & _
                    "[FormulaOrder], " & _
                    "[CostFormula], " & _
                    "[ReplacementCostFormula], " & _
                    "[PriceFormula], " & _
                    "[PriceAFormula], " & _
                    "[PriceBFormula], " & _
                    "[PriceCFormula], " & _
                    "[ItemTaxID], " & _
                    "[ItemBarcodeFormat], " & _
                    "[SupplierTaxRate] " & _
                    "FROM [DORREZO_Profile]"

            ' Build the WHERE Clause using given parameters.
            ' Each parameter corresponds to a column in the table.  The where
            ' clause ANDs simple equality or LIKE matches for each column.
            For Each spParameter In aspParams
                ' A missing leading '@' stops the call before any SQL is sent.
                If Not spParameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                ' Nothing and DBNull values are not String, so they fall through to the equality
                ' branch.
                If TypeOf spParameter.Value Is String Then
                    ' LIKE lets '%' and '_' in the value act as wildcards. A value without them
                    ' matches only that exact text.
                    alConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
                Else
                    ' Numbers, booleans and other non-string values compare with '='.
                    alConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
                End If
            Next

            ' Apply the WHERE conditions to the SQL statement.
            If alConditions.Count > 0 Then
                ' "@Code" = "A%" with "@ItemTaxID" = 2 gives " WHERE [Code] LIKE @Code AND
                ' [ItemTaxID] = @ItemTaxID".
                strSql &= " WHERE " & Join(alConditions.ToArray, " AND ")
            End If

            ' Uses the caller's transaction, which may be Nothing only if none is pending on the
            ' connection.
            Using sqlCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                ' Queries slower than 15 seconds fail and are wrapped below.
                sqlCmd.CommandTimeout = 15
                ' Supplies the values for the placeholders written into the WHERE text.
                sqlCmd.Parameters.AddRange(aspParams)

                ' Opens a closed connection for the duration of Fill only.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

                    ' Disposed at End Using, but the row handed back remains readable.
                    Using dt As New clsDbDORREZO_Profile.clsDtDORREZO_Profile

                        ' All matching rows load even though one is returned.
                        sdaDataAdapter.Fill(dt)
                        ' Only the first matching row leaves this method, and Nothing leaves it
                        ' when none match.
                        If dt.Rows.Count > 0 Then GetDataRowLike = dt.Rows(0)

                    End Using ' dt As New clsDbDORREZO_Profile.clsDtDORREZO_Profile

                End Using ' sdaDataAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

            End Using ' sqlCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

        Catch ex As Threading.ThreadAbortException
            ' Do not catch ThreadAbortExceptions.
            Throw

        Catch ex As Exception
            ' Wraps the failure and keeps the original exception as InnerException.
            Throw New ApplicationException("clsDbDORREZO_Profile.GetDataRow: " & _
                                           "Error retrieving data from table ""DORREZO_Profile""" & _
                                           ": " & ex.Message, ex)

        End Try

    End Function
    ''' <summary>
    ''' Looks up by ID alone and returns the first row whose ID equals intID, or Nothing when there
    ''' is none.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                      ByVal stTransaction As SqlTransaction, _
                                      ByVal intID As Int32) As clsDbDORREZO_Profile.clsDrDORREZO_Profile

        ' Preset so that an unknown ID returns Nothing rather than an exception.
        GetDataRow = Nothing

        ' Connection, timeout and SQL errors are wrapped by the catch below.
        Try

            Dim strQuery As String

            ' Add the base query.
            strQuery = "SELECT [ID], " & _
                    "[Code], " & _
                    "[Description], " & _
                    "[SeqNoInMatrix], " & _
                    "[UseAttributes], " & _
                    "[UserFields], " & _
                    "[CreateMode], " & _
                    "[CreateQty], " & _
                    "[MatrixTitleID1], " & _
                    "[MatrixTitleID2], " & _
                    "[MatrixTitleID3], " & _
                    "[ItemLookupCodeMask], " & _
                    "[DescriptionMask], " & _
                    "[ExtendedDescriptionMask], " & _
                    "[BinLocationMask], " & _
                    "[SubDescription1Mask], " & _
                    "[SubDescription2Mask], " & _
                    "[SubDescription3Mask], " & _
                    "[LinkedLookupCodeMask], " & _
                    "[LinkedDescriptionMask], " & _
                    "[FormulaOrder], " & _
                    "[CostFormula], " & _
                    "[ReplacementCostFormula], " & _
                    "[PriceFormula], " & _
                    "[PriceAFormula], " & _
                    "[PriceBFormula], " & _
                    "[PriceCFormula], " & _
                    "[ItemTaxID], " & _
                    "[ItemBarcodeFormat], " & _
                    "[SupplierTaxRate] " & _
                    "FROM [DORREZO_Profile] " & _
                    "WHERE [ID] = @ID"

            ' Runs inside the caller's transaction when one is given, so rows that transaction has
            ' not yet committed are found.
            Using sqlCmd As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)

                ' Queries slower than 15 seconds fail and are wrapped below.
                sqlCmd.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Int32 argument, here an int parameter
                ' bound to @ID in the WHERE text.
                sqlCmd.Parameters.AddWithValue("@ID", intID)

                ' Opens a closed connection for the duration of Fill only.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

                    ' A throwaway typed table that only carries the row out of this method.
                    Using dt As New clsDbDORREZO_Profile.clsDtDORREZO_Profile

                        ' Loads whatever rows have this ID.
                        sdaDataAdapter.Fill(dt)
                        ' Returns the first row with this ID, or leaves the preset Nothing when
                        ' there is none.
                        If dt.Rows.Count > 0 Then GetDataRow = dt.Rows(0)

                    End Using ' dt As New clsDbDORREZO_Profile.clsDtDORREZO_Profile

                End Using ' sdaDataAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

            End Using ' sqlCmd As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)

        Catch ex As Threading.ThreadAbortException
            ' Do not catch ThreadAbortExceptions.
            Throw

        Catch ex As Exception
            ' Wraps the failure and keeps the original exception as InnerException.
            Throw New ApplicationException("clsDbDORREZO_Profile.GetDataRow: " & _
                                           "Error retrieving data from table ""DORREZO_Profile""" & _
                                           ": " & ex.Message, ex)

        End Try

    End Function
#End Region

#Region " GetDataTable "
    ''' <summary>
    ''' Returns every row of DORREZO_Profile in the order SQL Server returns them.
    ''' </summary>
    Friend Shared Overloads Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
                                        ByVal stTransaction As SqlClient.SqlTransaction) As clsDbDORREZO_Profile.clsDtDORREZO_Profile
        ' A failed query never returns a partial table, because the catch below replaces the
        ' result with an exception.
        Try

            Dim strQuery As String

            ' Add the base query.
            strQuery = "SELECT [ID], " & _
                "[Code], " & _
                "[Description], " & _
                "[SeqNoInMatrix], " & _
                "[UseAttributes], " & _
                "[UserFields], " & _
                "[CreateMode], " & _
                "[CreateQty], " & _
                "[MatrixTitleID1], " & _
                "[MatrixTitleID2], " & _
                "[MatrixTitleID3], " & _
                "[ItemLookupCodeMask], " & _
                "[DescriptionMask], " & _
                "[ExtendedDescriptionMask], " & _
                "[BinLocationMask], " & _
                "[SubDescription1Mask], " & _
                "[SubDescription2Mask], " & _
                "[SubDescription3Mask], " & _
                "[LinkedLookupCodeMask], " & _
                "[LinkedDescriptionMask], " & _
                "[FormulaOrder], " & _
                "[CostFormula], " & _
                "[ReplacementCostFormula], " & _
                "[PriceFormula], " & _
                "[PriceAFormula], " & _
                "[PriceBFormula], " & _
                "[PriceCFormula], " & _
                "[ItemTaxID], " & _
                "[ItemBarcodeFormat], " & _
                "[SupplierTaxRate] " & _
                "FROM [DORREZO_Profile]"

            ' The transaction may be Nothing when the connection has none pending.
            Using sqlCmd As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)

                ' Set the command timeout as defined in the code.
                sqlCmd.CommandTimeout = 15

                ' Opens a closed connection for the duration of Fill and closes it again.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

                    ' A new table on each call, so callers never share one result instance.
                    GetDataTable = New clsDbDORREZO_Profile.clsDtDORREZO_Profile()
                    ' An empty table is returned, not Nothing, when DORREZO_Profile has no rows.
                    sdaDataAdapter.Fill(GetDataTable)

                End Using ' sdaDataAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

            End Using ' sqlCmd As New SqlClient.SqlCommand(strQuery, scConnection)

        Catch ex As Threading.ThreadAbortException
            ' Do not catch ThreadAbortExceptions.
            Throw

        Catch ex As Exception
            ' Wraps the failure and keeps the original exception as InnerException.
            Throw New ApplicationException("clsDbDORREZO_Profile.GetDataTable: " & _
                                           "Error retrieving data from table ""DORREZO_Profile""" & _
                                           ": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns every row, ordered by strOrderBy, which is appended as raw SQL text after ORDER BY.
    ''' "[Code] DESC" gives "... FROM [DORREZO_Profile] ORDER BY [Code] DESC", while an empty string
    ''' leaves "ORDER BY " with nothing after it, and SQL Server rejects that.
    ''' </summary>
    Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, _
                                            ByVal scConnection As SqlClient.SqlConnection, _
                                            ByVal stTransaction As SqlClient.SqlTransaction) As clsDbDORREZO_Profile.clsDtDORREZO_Profile
        ' A bad ORDER BY text fails at the server and reaches the caller as the wrapped exception
        ' below.
        Try

            Dim strQuery As String

            ' Add the base query.
            strQuery = "SELECT [ID], " & _
                "[Code], " & _
                "[Description], " & _
                "[SeqNoInMatrix], " & _
                "[UseAttributes], " & _
                "[UserFields], " & _
                "[CreateMode], " & _
                "[CreateQty], " & _
                "[MatrixTitleID1], " & _
                "[MatrixTitleID2], " & _
                "[MatrixTitleID3], " & _
                "[ItemLookupCodeMask], " & _
                "[DescriptionMask], " & _
                "[ExtendedDescriptionMask], " & _
                "[BinLocationMask], " & _
                "[SubDescription1Mask], " & _
                "[SubDescription2Mask], " & _
                "[SubDescription3Mask], " & _
                "[LinkedLookupCodeMask], " & _
                "[LinkedDescriptionMask], " & _
                "[FormulaOrder], " & _
                "[CostFormula], " & _
                "[ReplacementCostFormula], " & _
                "[PriceFormula], " & _
                "[PriceAFormula], " & _
                "[PriceBFormula], " & _
                "[PriceCFormula], " & _
                "[ItemTaxID], " & _
                "[ItemBarcodeFormat], " & _
                "[SupplierTaxRate] " & _
                "FROM [DORREZO_Profile] " & _
                "ORDER BY " & strOrderBy

            ' Runs inside the caller's transaction when one is given.
            Using sqlCmd As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)

                ' Set the command timeout as defined in the code.
                sqlCmd.CommandTimeout = 15

                ' Opens a closed connection for the duration of Fill only.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

                    ' A new table on each call; the server's ordering is kept as the row order in
                    ' the table.
                    GetDataTableSort = New clsDbDORREZO_Profile.clsDtDORREZO_Profile()
                    ' Rows load in the order the server sends them, i.e. the requested order.
                    sdaDataAdapter.Fill(GetDataTableSort)

                End Using ' sdaDataAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

            End Using ' sqlCmd As New SqlClient.SqlCommand(strQuery, scConnection)

        Catch ex As Threading.ThreadAbortException
            ' Do not catch ThreadAbortExceptions.
            Throw

        Catch ex As Exception
            ' Wraps the failure and keeps the original exception as InnerException.
            Throw New ApplicationException("clsDbDORREZO_Profile.GetDataTable: " & _
                                           "Error retrieving data from table ""DORREZO_Profile""" & _
                                           ": " & ex.Message, ex)

        End Try

    End Function
    ''' <summary>
    ''' Returns every row whose columns equal all given parameters, with strings compared exactly. A
    ''' call passing only connection and transaction binds to the two-argument overload, since
    ''' Visual Basic prefers the method that needs no ParamArray; both return the same rows.
    ''' </summary>
    Friend Shared Overloads Function GetDataTable(ByVal scConnection As SqlConnection, _
                                        ByVal stTransaction As SqlTransaction, _
                                        ByVal ParamArray aspParams As SqlParameter()) _
                                        As clsDbDORREZO_Profile.clsDtDORREZO_Profile

        ' The name check below throws inside this Try and is wrapped by the generic catch.
        Try

            ' One condition per parameter, in argument order.
            Dim alConditions As New List(Of String)
            Dim spParameter As SqlParameter
            Dim strSql As String

            ' Add the base query.
            strSql = "SELECT [ID], " & _
                    "[Code], " & _
                    "[Description], " & _
                    "[SeqNoInMatrix], " & _
                    "[UseAttributes], " & _
                    "[UserFields], " & _
                    "[CreateMode], " & _
                    "[CreateQty], " & _
                    "[MatrixTitleID1], " & _
                    "[MatrixTitleID2], " & _
                    "[MatrixTitleID3], " & _
                    "[ItemLookupCodeMask], " & _
                    "[DescriptionMask], " & _
                    "[ExtendedDescriptionMask], " & _
                    "[BinLocationMask], " & _
                    "[SubDescription1Mask], " & _
                    "[SubDescription2Mask], " & _
                    "[SubDescription3Mask], " & _
                    "[LinkedLookupCodeMask], " & _
                    "[LinkedDescriptionMask], " & _
                    "[FormulaOrder], " & _
                    "[CostFormula], " & _
                    "[ReplacementCostFormula], " & _
                    "[PriceFormula], " & _
                    "[PriceAFormula], " & _
                    "[PriceBFormula], " & _
                    "[PriceCFormula], " & _
                    "[ItemTaxID], " & _
                    "[ItemBarcodeFormat], " & _
                    "[SupplierTaxRate] " & _
                    "FROM [DORREZO_Profile]"

            ' Build the WHERE Clause using given parameters.
            ' Each parameter corresponds to a column in the table.  The where
            ' clause ANDs simple equality matches for each column.
            For Each spParameter In aspParams
                ' Rejects a name without a leading '@' before any SQL is sent.
                If Not spParameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                ' "@SeqNoInMatrix" gives "[SeqNoInMatrix] = @SeqNoInMatrix".
                alConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
            Next

            ' Apply the WHERE conditions to the SQL statement.
            If alConditions.Count > 0 Then
                ' "@CreateMode" and "@ItemTaxID" give " WHERE [CreateMode] = @CreateMode AND
                ' [ItemTaxID] = @ItemTaxID".
                strSql &= " WHERE " & Join(alConditions.ToArray, " AND ")
            End If

            ' Runs inside the caller's transaction when one is given.
            Using sqlCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                ' Set the command timeout as defined in the code.
                sqlCmd.CommandTimeout = 15

                ' Add the parameters.
                sqlCmd.Parameters.AddRange(aspParams)

                ' Opens a closed connection for the duration of Fill only.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

                    ' Remains an empty table, not Nothing, when no row matches.
                    GetDataTable = New clsDbDORREZO_Profile.clsDtDORREZO_Profile()
                    sdaDataAdapter.Fill(GetDataTable)

                End Using ' sdaDataAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

            End Using ' sqlCmd As New SqlClient.SqlCommand(strSql, scConnection)

        Catch ex As Threading.ThreadAbortException
            ' Do not catch ThreadAbortExceptions.
            Throw

        Catch ex As Exception
            ' Wraps the failure and keeps the original exception as InnerException.
            Throw New ApplicationException("clsDbDORREZO_Profile.GetDataTable: " & _
                                           "Error retrieving data from table ""DORREZO_Profile""" & _
                                           ": " & ex.Message, ex)

        End Try

    End Function

    Friend Shared Overloads Function GetDataTableSort(ByVal strOrderBy As String, _
                                            ByVal scConnection As SqlConnection, _
                                            ByVal stTransaction As SqlTransaction, _
                                            ByVal ParamArray aspParams As SqlParameter()) _
                                            As clsDbDORREZO_Profile.clsDtDORREZO_Profile

        ' Name check, bad ORDER BY text and SQL errors all leave through the catch blocks below.
        Try

            ' One condition per parameter, in argument order.
            Dim alConditions As New List(Of String)
            Dim spParameter As SqlParameter
            Dim strSql As String = "SELECT [ID], " & _
                    "[Code], " & _
                    "[Description], " & _
                    "[SeqNoInMatrix], " & _
                    "[UseAttributes], " & _
                    "[UserFields], " & _
                    "[CreateMode], " & _
                    "[CreateQty], " & _
                    "[MatrixTitleID1], " & _
                    "[MatrixTitleID2], " & _
                    "[MatrixTitleID3], " & _
                    "[ItemLookupCodeMask], " & _
                    "[DescriptionMask], " & _
                    "[ExtendedDescriptionMask], " & _
                    "[BinLocationMask], " & _
                    "[SubDescription1Mask], " & _
                    "[SubDescription2Mask], " & _
                    "[SubDescription3Mask], " & _
                    "[LinkedLookupCodeMask], " & _
                    "[LinkedDescriptionMask], " & _
                    "[FormulaOrder], " & _
                    "[CostFormula], " & _
                    "[ReplacementCostFormula], " & _
                    "[PriceFormula], " & _
                    "[PriceAFormula], " & _
                    "[PriceBFormula], " & _
                    "[PriceCFormula], " & _
                    "[ItemTaxID], " & _
                    "[ItemBarcodeFormat], " & _
                    "[SupplierTaxRate] " & _
                    "FROM [DORREZO_Profile]"

            ' Build the WHERE Clause using given parameters.
            ' Each parameter corresponds to a column in the table.  The where
            ' clause ANDs simple equality matches for each column.
            For Each spParameter In aspParams
                ' A missing leading '@' stops the call before any SQL is sent.
                If Not spParameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                ' String values are compared exactly here, with no wildcards.
                alConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
            Next

            ' Apply the WHERE conditions to the SQL statement.
            If alConditions.Count > 0 Then
                ' The WHERE clause must be appended before ORDER BY, because SQL Server requires
                ' that order of clauses.
                strSql &= " WHERE " & Join(alConditions.ToArray, " AND ")
            End If

            ' Add the ORDER BY Clause.
            strSql &= " ORDER BY " & strOrderBy

            ' Runs inside the caller's transaction when one is given.
            Using sqlCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                ' Set the command timeout as defined in the code.
                sqlCmd.CommandTimeout = 15

                ' Add the parameters.
                sqlCmd.Parameters.AddRange(aspParams)

                ' Opens a closed connection for the duration of Fill only.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

                    ' An empty table is returned when nothing matches.
                    GetDataTableSort = New clsDbDORREZO_Profile.clsDtDORREZO_Profile()
                    sdaDataAdapter.Fill(GetDataTableSort)

                End Using ' sdaDataAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

            End Using ' sqlCmd As New SqlClient.SqlCommand(strSql, scConnection)

        Catch ex As Threading.ThreadAbortException
            ' Do not catch ThreadAbortExceptions.
            Throw

        Catch ex As Exception
            ' Wraps the failure and keeps the original exception as InnerException.
            Throw New ApplicationException("clsDbDORREZO_Profile.GetDataTable: " & _
                                           "Error retrieving data from table ""DORREZO_Profile""" & _
                                           ": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns all rows matching every parameter, with String values compared by LIKE and others by
    ''' equality. This is the table-returning counterpart of GetDataRowLike, and unlike
    ''' GetRecordLike it takes a transaction.
    ''' </summary>
    Friend Shared Overloads Function GetDataTableLike(ByVal scConnection As SqlConnection, _
                                            ByVal stTransaction As SqlTransaction, _
                                            ByVal ParamArray aspParams As SqlParameter()) _
                                            As clsDbDORREZO_Profile.clsDtDORREZO_Profile

        ' The name check's exception is thrown inside this Try and so arrives wrapped.
        Try

            ' Conditions in argument order, later ANDed.
            Dim alConditions As New List(Of String)
            Dim spParameter As SqlParameter
            Dim strSql As String

            ' Add the base query.
            strSql = "SELECT [ID], " & _
                    "[Code], " & _
                    "[Description], " & _
                    "[SeqNoInMatrix], " & _
                    "[UseAttributes], " & _
                    "[UserFields], " & _
                    "[CreateMode], " & _
                    "[CreateQty], " & _
                    "[MatrixTitleID1], " & _
                    "[MatrixTitleID2], " & _
                    "[MatrixTitleID3], " & _
                    "[ItemLookupCodeMask], " & _
                    "[DescriptionMask], " & _
                    "[ExtendedDescriptionMask], " & _
                    "[BinLocationMask], " & _
                    "[SubDescription1Mask], " & _
                    "[SubDescription2Mask], " & _
                    "[SubDescription3Mask], " & _
                    "[LinkedLookupCodeMask], " & _
                    "[LinkedDescriptionMask], " & _
                    "[FormulaOrder], " & _
                    "[CostFormula], " & _
                    "[ReplacementCostFormula], " & _
                    "[PriceFormula], " & _
                    "[PriceAFormula], " & _
                    "[PriceBFormula], " & _
                    "[PriceCFormula], " & _
                    "[ItemTaxID], " & _
                    "[ItemBarcodeFormat], " & _
                    "[SupplierTaxRate] " & _
                    "FROM [DORREZO_Profile]"

            ' Build the WHERE Clause using given parameters.
            ' Each parameter corresponds to a column in the table.  The where
            ' clause ANDs simple equality or LIKE matches for each column.
            For Each spParameter In aspParams
                ' The check comes first in the If chain, so a badly named parameter never reaches
                ' the LIKE or equality branches.
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                ElseIf TypeOf spParameter.Value Is String Then
                    ' "@Description" = "%RED%" gives "[Description] LIKE @Description" and matches
                    ' any description containing RED.
                    alConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
                Else
                    ' Non-string values compare with '='.
                    alConditions.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
                End If
            Next

            ' Apply the WHERE conditions to the SQL statement.
            If alConditions.Count > 0 Then
                ' With no parameters no WHERE is added and every row is returned.
                strSql &= " WHERE " & Join(alConditions.ToArray, " AND ")
            End If

            ' Runs inside the caller's transaction when one is given.
            Using sqlCmd As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                ' Queries slower than 15 seconds fail and are wrapped below.
                sqlCmd.CommandTimeout = 15
                ' Supplies the values for the placeholders written into the WHERE text.
                sqlCmd.Parameters.AddRange(aspParams)

                ' Opens a closed connection for the duration of Fill only.
                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

                    ' An empty table is returned, not Nothing, when nothing matches.
                    GetDataTableLike = New clsDbDORREZO_Profile.clsDtDORREZO_Profile()
                    sdaDataAdapter.Fill(GetDataTableLike)

                End Using ' sdaDataAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

            End Using ' sqlCmd As New SqlClient.SqlCommand(strSql, scConnection)

        Catch ex As Threading.ThreadAbortException
            ' Do not catch ThreadAbortExceptions.
            Throw

        Catch ex As Exception
            ' Wraps the failure and keeps the original exception as InnerException.
            Throw New ApplicationException("clsDbDORREZO_Profile.GetDataTable: " & _
                                           "Error retrieving data from table ""DORREZO_Profile""" & _
                                           ": " & ex.Message, ex)

        End Try

    End Function
#End Region

End Class
