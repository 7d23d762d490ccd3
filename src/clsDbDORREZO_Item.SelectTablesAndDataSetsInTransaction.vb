Partial Friend NotInheritable Class clsDbDORREZO_Item

#Region " GetDataTable "

#Region " Multi Row "

    ''' <summary>Creates a new DataTable from a sorted query, using LIKE for string filters.</summary>
    ''' <param name="strOrderBy">The ORDER BY expression.</param>
    ''' <param name="scConnection">A connected SQL Server SqlConnection object.</param>
    ''' <param name="stTransaction">An optional SqlTransaction object.</param>
    ''' <param name="aspParams">An array of SqlParameter objects to be used as filters in the query used to fill the DataTable.</param>
    ''' <returns>A populated clsDtDORREZO_Item containing the data returned by the query.</returns>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbDORREZO_Item.clsDtDORREZO_Item

        ' Every failure in the body is caught and rethrown as a new ApplicationException that
        ' keeps the original as InnerException. This includes the ApplicationExceptions thrown by
        ' the checks below. Only ThreadAbortException passes through unwrapped.
        Try

            ' Setup a list of WHERE clauses
            Dim lstWhereClauses As New List(Of String)

            ' Initialise the SQL
            Dim strSQL As String = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], " _
             & "[SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], " _
             & "[PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], " _
             & "[MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], " _
             & "[ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], " _
             & "[Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], " _
             & "[Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " _
             & "FROM [DORREZO_Item]"

            ' Add WHERE clauses for parameters
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The parameter name does double duty. Without its '@' it is the bracketed column
                ' name, and as written it is the placeholder in the SQL, so "@DepartmentID"
                ' filters [DepartmentID]. A name lacking the '@' would not be a valid SQL Server
                ' variable.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' A String value becomes a LIKE test, so % and _ in it act as wildcards and a
                ' value without them matches the column exactly. Any other type, DBNull included,
                ' becomes an = test. Under SQL Server's default ANSI_NULLS setting, "= NULL"
                ' matches no row.
                If TypeOf spParam.Value Is String Then
                    ' If the value is a string, then we use a LIKE condition
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' otherwise, if can be another type, and we use a = condition
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Add WHERE clause to SQL
            If lstWhereClauses.Count > 0 Then
                ' Filters are joined with AND, so a row must pass every one. For example
                ' @ItemLookupCode = "AB%" and @DepartmentID = 3 give " WHERE [ItemLookupCode] LIKE
                ' @ItemLookupCode AND [DepartmentID] = @DepartmentID". With no parameters no WHERE
                ' is added and every row comes back. Two parameters with the same name declare the
                ' same variable twice, which SQL Server rejects, so a column can carry only one
                ' filter.
                strSQL &= " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If

            ' Add the ORDER BY clause
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY expression: " & strOrderBy)
            ' The ORDER BY text is pasted into the SQL as is, so the pattern check above must stay
            ' before this line. It accepts names, brackets, dots, commas and whitespace, e.g.
            ' "[Description] DESC, [ID]", and refuses quotes, semicolons, parentheses and dashes.
            ' Nothing or an empty string passes the check but leaves ORDER BY with no expression,
            ' which SQL Server rejects.
            strSQL &= " ORDER BY " & strOrderBy

            ' Create the command object
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

                ' Setup the command
                scCommand.CommandTimeout = 15
                ' AddRange attaches the caller's own SqlParameter objects. A SqlParameter can
                ' belong to only one parameter collection, so passing the same objects to a later
                ' call fails with an ArgumentException. Build new ones for each call.
                scCommand.Parameters.AddRange(aspParams)

                ' Setup the data adapter
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Fill the DataTable
                    Dim dtData As New clsDbDORREZO_Item.clsDtDORREZO_Item
                    ' Fill opens and closes the connection itself if it is closed. stTransaction
                    ' must belong to scConnection. When that connection has a pending local
                    ' transaction it must be passed in, or SqlClient refuses to run the command.
                    ' No matching rows leaves the table empty rather than Nothing.
                    sdaAdapter.Fill(dtData)

                    ' Return the new DataTable
                    GetDataTableLikeSort = dtData

                End Using  ' sdaAdapter

            End Using  ' scCommand

        Catch exError As System.Threading.ThreadAbortException
            ' No need for handling here
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item""" & ": " & exError.Message, exError)
        End Try

    End Function

#End Region

#Region " Single Row "

    ''' <summary>Creates a new DataTable holding the row with the given ID.</summary>
    ''' <param name="scConnection">A connected SQL Server SqlConnection object.</param>
    ''' <param name="stTransaction">An optional SqlTransaction object.</param>
    ''' <param name="intID">The ID of the row to read.</param>
    ''' <returns>A populated clsDtDORREZO_Item containing the data returned by the query.</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDbDORREZO_Item.clsDtDORREZO_Item

        ' Any failure is wrapped in an ApplicationException with the original as InnerException;
        ' thread aborts pass through.
        Try

            ' Initialise the SQL
            Dim strSQL As String = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], " _
             & "[SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], " _
             & "[PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], " _
             & "[MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], " _
             & "[ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], " _
             & "[Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], " _
             & "[Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " _
             & "FROM [DORREZO_Item] WHERE [ID] = @ID"

            ' Create the command object
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

                ' Setup the command
                scCommand.CommandTimeout = 15
                ' AddWithValue infers an Int parameter from the Integer, so [ID] is compared as a
                ' number.
                scCommand.Parameters.AddWithValue("@ID", intID)

                ' Setup the data adapter
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Fill the DataTable
                    Dim dtData As New clsDbDORREZO_Item.clsDtDORREZO_Item
                    ' An ID with no row gives an empty table, not Nothing, so callers must check
                    ' Rows.Count.
                    sdaAdapter.Fill(dtData)

                    ' Return the new DataTable
                    GetDataTable = dtData

                End Using  ' sdaAdapter

            End Using  ' scCommand

        Catch exError As System.Threading.ThreadAbortException
            ' No need for handling here
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item""" & ": " & exError.Message, exError)
        End Try

    End Function

    ''' <summary>Creates a new sorted DataTable holding the row with the given ID.</summary>
    ''' <param name="strOrderBy">The ORDER BY expression.</param>
    ''' <param name="scConnection">A connected SQL Server SqlConnection object.</param>
    ''' <param name="stTransaction">An optional SqlTransaction object.</param>
    ''' <param name="intID">The ID of the row to read.</param>
    ''' <returns>A populated clsDtDORREZO_Item containing the data returned by the query.</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDbDORREZO_Item.clsDtDORREZO_Item

        ' The ORDER BY check runs inside this Try, so a rejected expression also arrives wrapped
        ' in an outer ApplicationException.
        Try

            ' strOrderBy is concatenated into the SQL, so only identifiers, brackets, dots, commas
            ' and whitespace are let through. Appending "" turns Nothing into an empty string, so
            ' Regex.IsMatch is not handed a null input.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY expression: " & strOrderBy)

            ' Initialise the SQL
            Dim strSQL As String = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], " _
             & "[SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], " _
             & "[PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], " _
             & "[MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], " _
             & "[ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], " _
             & "[Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], " _
             & "[Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " _
             & "FROM [DORREZO_Item] WHERE [ID] = @ID" _
             & " ORDER BY " & strOrderBy

            ' Create the command object
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

                ' Setup the command
                scCommand.CommandTimeout = 15
                ' The sort applies only to the rows returned for this ID.
                scCommand.Parameters.AddWithValue("@ID", intID)

                ' Setup the data adapter
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Fill the DataTable
                    Dim dtData As New clsDbDORREZO_Item.clsDtDORREZO_Item
                    ' No matching row leaves the table empty rather than Nothing.
                    sdaAdapter.Fill(dtData)

                    ' Return the new DataTable
                    GetDataTableSort = dtData

                End Using  ' sdaAdapter

            End Using  ' scCommand

        Catch exError As System.Threading.ThreadAbortException
            ' No need for handling here
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item""" & ": " & exError.Message, exError)
        End Try

    End Function

#End Region

#End Region

#Region " GetDataSet "

#Region " Multi Row "

    ''' <summary>Creates a new DataSet holding all rows of the table.</summary>
    ''' <param name="scConnection">A connected SQL Server SqlConnection object.</param>
    ''' <param name="stTransaction">An optional SqlTransaction object.</param>
    ''' <returns>A populated clsDsDORREZO_Item containing the data returned by the query.</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsDORREZO_Item

        ' Any failure is wrapped in an ApplicationException with the original as InnerException;
        ' thread aborts pass through.
        Try

            ' Initialise the SQL
            Dim strSQL As String = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], " _
             & "[SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], " _
             & "[PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], " _
             & "[MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], " _
             & "[ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], " _
             & "[Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], " _
             & "[Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " _
             & "FROM [DORREZO_Item]"

            ' Create the command object
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

                ' Setup the command
                scCommand.CommandTimeout = 15

                ' Setup the data adapter
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Fill the DataSet
                    Dim dsData As New clsDsDORREZO_Item
                    ' The source table name must be the typed DataSet's table name. Fill looks the
                    ' table up by this name and would otherwise add a separate untyped table,
                    ' leaving the typed one empty.
                    sdaAdapter.Fill(dsData, "DORREZO_Item")

                    ' Return the new DataSet
                    GetDataSet = dsData

                End Using  ' sdaAdapter

            End Using  ' scCommand

        Catch exError As System.Threading.ThreadAbortException
            ' No need for handling here
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbDORREZO_Item.GetDataSet: Error retrieving data from table ""DORREZO_Item""" & ": " & exError.Message, exError)
        End Try

    End Function

    ''' <summary>Creates a new DataSet holding all rows of the table, sorted.</summary>
    ''' <param name="strOrderBy">The ORDER BY expression.</param>
    ''' <param name="scConnection">A connected SQL Server SqlConnection object.</param>
    ''' <param name="stTransaction">An optional SqlTransaction object.</param>
    ''' <returns>A populated clsDsDORREZO_Item containing the data returned by the query.</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsDORREZO_Item

        ' The ORDER BY check below throws inside this Try, so its message reaches callers wrapped
        ' in a second ApplicationException.
        Try

            ' Appending "" turns Nothing into an empty string so IsMatch does not receive null.
            ' Only identifiers, brackets, dots, commas and whitespace pass, since the text is
            ' concatenated into the SQL.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY expression: " & strOrderBy)

            ' Initialise the SQL
            Dim strSQL As String = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], " _
             & "[SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], " _
             & "[PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], " _
             & "[MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], " _
             & "[ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], " _
             & "[Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], " _
             & "[Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " _
             & "FROM [DORREZO_Item]" _
             & " ORDER BY " & strOrderBy

            ' Create the command object
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

                ' Setup the command
                scCommand.CommandTimeout = 15

                ' Setup the data adapter
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Fill the DataSet
                    Dim dsData As New clsDsDORREZO_Item
                    ' The table name must match the typed DataSet's table, or Fill adds an untyped
                    ' table beside it.
                    sdaAdapter.Fill(dsData, "DORREZO_Item")

                    ' Return the new DataSet
                    GetDataSetSort = dsData

                End Using  ' sdaAdapter

            End Using  ' scCommand

        Catch exError As System.Threading.ThreadAbortException
            ' No need for handling here
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbDORREZO_Item.GetDataSet: Error retrieving data from table ""DORREZO_Item""" & ": " & exError.Message, exError)
        End Try

    End Function

#End Region

    ''' <summary>Creates a new DataSet holding the rows that equal the given filters.</summary>
    ''' <param name="scConnection">A connected SQL Server SqlConnection object.</param>
    ''' <param name="stTransaction">An optional SqlTransaction object.</param>
    ''' <param name="aspParams">An array of SqlParameter objects to be used as filters in the query used to fill the DataSet.</param>
    ''' <returns>A populated clsDsDORREZO_Item containing the data returned by the query.</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDORREZO_Item

        ' Both the parameter-name check and any SqlClient failure end up as an
        ' ApplicationException carrying the original as InnerException.
        Try

            ' Setup a list of WHERE clauses
            Dim lstWhereClauses As New List(Of String)

            ' Initialise the SQL
            Dim strSQL As String = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], " _
             & "[SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], " _
             & "[PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], " _
             & "[MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], " _
             & "[ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], " _
             & "[Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], " _
             & "[Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " _
             & "FROM [DORREZO_Item]"

            ' Add WHERE clauses for parameters
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The name minus its '@' is used as the column name, so it must equal an
                ' [DORREZO_Item] column.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Unlike the LIKE methods, strings are compared with =, so % and _ are matched as
                ' ordinary characters. A DBNull value matches no row under default ANSI_NULLS.
                lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Add WHERE clause to SQL
            If lstWhereClauses.Count > 0 Then
                ' AND-joined; with no parameters every row is returned.
                strSQL &= " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If

            ' Create the command object
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

                ' Setup the command
                scCommand.CommandTimeout = 15
                ' The caller's SqlParameter objects stay attached to this command's collection, so
                ' pass fresh objects on each call.
                scCommand.Parameters.AddRange(aspParams)

                ' Setup the data adapter
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Fill the DataSet
                    Dim dsData As New clsDsDORREZO_Item
                    ' Table name must match the typed DataSet's table.
                    sdaAdapter.Fill(dsData, "DORREZO_Item")

                    ' Return the new DataSet
                    GetDataSet = dsData

                End Using  ' sdaAdapter

            End Using  ' scCommand

        Catch exError As System.Threading.ThreadAbortException
            ' No need for handling here
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbDORREZO_Item.GetDataSet: Error retrieving data from table ""DORREZO_Item""" & ": " & exError.Message, exError)
        End Try

    End Function

    ''' <summary>Creates a new sorted DataSet holding the rows that equal the given filters.</summary>
    ''' <param name="strOrderBy">The ORDER BY expression.</param>
    ''' <param name="scConnection">A connected SQL Server SqlConnection object.</param>
    ''' <param name="stTransaction">An optional SqlTransaction object.</param>
    ''' <param name="aspParams">An array of SqlParameter objects to be used as filters in the query used to fill the DataSet.</param>
    ''' <returns>A populated clsDsDORREZO_Item containing the data returned by the query.</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDORREZO_Item

        ' Failures, including the checks below, are rethrown wrapped in ApplicationException.
        Try

            ' Setup a list of WHERE clauses
            Dim lstWhereClauses As New List(Of String)

            ' Initialise the SQL
            Dim strSQL As String = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], " _
             & "[SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], " _
             & "[PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], " _
             & "[MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], " _
             & "[ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], " _
             & "[Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], " _
             & "[Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " _
             & "FROM [DORREZO_Item]"

            ' Add WHERE clauses for parameters
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The name without '@' becomes the column name and the name itself the
                ' placeholder, so both must line up.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Every type, strings included, uses = here, so wildcard characters are not
                ' special.
                lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Add WHERE clause to SQL
            If lstWhereClauses.Count > 0 Then
                ' All filters must hold; with none the query returns every row, sorted.
                strSQL &= " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If

            ' Add the ORDER BY clause
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY expression: " & strOrderBy)
            ' The ORDER BY check above must stay before this concatenation. An empty expression
            ' passes it but SQL Server rejects "ORDER BY" with nothing after it.
            strSQL &= " ORDER BY " & strOrderBy

            ' Create the command object
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

                ' Setup the command
                scCommand.CommandTimeout = 15
                ' The parameters join this command's collection and cannot be reused in another
                ' call.
                scCommand.Parameters.AddRange(aspParams)

                ' Setup the data adapter
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Fill the DataSet
                    Dim dsData As New clsDsDORREZO_Item
                    ' Table name must match the typed DataSet's table.
                    sdaAdapter.Fill(dsData, "DORREZO_Item")

                    ' Return the new DataSet
                    GetDataSetSort = dsData

                End Using  ' sdaAdapter

            End Using  ' scCommand

        Catch exError As System.Threading.ThreadAbortException
            ' No need for handling here
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbDORREZO_Item.GetDataSet: Error retrieving data from table ""DORREZO_Item""" & ": " & exError.Message, exError)
        End Try

    End Function

    ''' <summary>Creates a new DataSet holding the rows that match the given filters.</summary>
    ''' <param name="scConnection">A connected SQL Server SqlConnection object.</param>
    ''' <param name="stTransaction">An optional SqlTransaction object.</param>
    ''' <param name="aspParams">An array of SqlParameter objects to be used as filters in the query used to fill the DataSet.</param>
    ''' <returns>A populated clsDsDORREZO_Item containing the data returned by the query.</returns>
    ''' <remarks>Uses LIKE instead of Equals for string filters.</remarks>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDORREZO_Item

        ' Failures, including the parameter-name check, are rethrown wrapped in
        ' ApplicationException.
        Try

            ' Setup a list of WHERE clauses
            Dim lstWhereClauses As New List(Of String)

            ' Initialise the SQL
            Dim strSQL As String = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], " _
             & "[SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], " _
             & "[PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], " _
             & "[MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], " _
             & "[ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], " _
             & "[Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], " _
             & "[Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " _
             & "FROM [DORREZO_Item]"

            ' Add WHERE clauses for parameters
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The name must start with '@' because it is both the SQL placeholder and,
                ' trimmed, the column name.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Strings use LIKE, so % and _ are wildcards; other types, DBNull included, use =
                ' and DBNull then matches no row.
                If TypeOf spParam.Value Is String Then
                    ' If the value is a string, then we use a LIKE condition
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' otherwise, if can be another type, and we use a = condition
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Add WHERE clause to SQL
            If lstWhereClauses.Count > 0 Then
                ' AND-joined; with no parameters every row is returned.
                strSQL &= " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If

            ' Create the command object
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

                ' Setup the command
                scCommand.CommandTimeout = 15
                ' The parameters join this command's collection and cannot be reused in another
                ' call.
                scCommand.Parameters.AddRange(aspParams)

                ' Setup the data adapter
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Fill the DataSet
                    Dim dsData As New clsDsDORREZO_Item
                    ' Table name must match the typed DataSet's table.
                    sdaAdapter.Fill(dsData, "DORREZO_Item")

                    ' Return the new DataSet
                    GetDataSetLike = dsData

                End Using  ' sdaAdapter

            End Using  ' scCommand

        Catch exError As System.Threading.ThreadAbortException
            ' No need for handling here
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbDORREZO_Item.GetDataSet: Error retrieving data from table ""DORREZO_Item""" & ": " & exError.Message, exError)
        End Try

    End Function

    ''' <summary>Creates a new sorted DataSet holding the rows that match the given filters.</summary>
    ''' <param name="strOrderBy">The ORDER BY expression.</param>
    ''' <param name="scConnection">A connected SQL Server SqlConnection object.</param>
    ''' <param name="stTransaction">An optional SqlTransaction object.</param>
    ''' <param name="aspParams">An array of SqlParameter objects to be used as filters in the query used to fill the DataSet.</param>
    ''' <returns>A populated clsDsDORREZO_Item containing the data returned by the query.</returns>
    ''' <remarks>Uses LIKE instead of Equals for string filters.</remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDORREZO_Item

        ' Failures, including both checks below, are rethrown wrapped in ApplicationException.
        Try

            ' Setup a list of WHERE clauses
            Dim lstWhereClauses As New List(Of String)

            ' Initialise the SQL
            Dim strSQL As String = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], " _
             & "[SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], " _
             & "[PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], " _
             & "[MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], " _
             & "[ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], " _
             & "[Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], " _
             & "[Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " _
             & "FROM [DORREZO_Item]"

            ' Add WHERE clauses for parameters
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' The trimmed name is used as the column, so it must match an [DORREZO_Item] column.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Strings use LIKE with % and _ as wildcards; any other type, DBNull included,
                ' uses =.
                If TypeOf spParam.Value Is String Then
                    ' If the value is a string, then we use a LIKE condition
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' otherwise, if can be another type, and we use a = condition
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Add WHERE clause to SQL
            If lstWhereClauses.Count > 0 Then
                ' AND-joined; with no parameters every row is returned, sorted.
                strSQL &= " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If

            ' Add the ORDER BY clause
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy & "", "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid ORDER BY expression: " & strOrderBy)
            ' The ORDER BY check above must run before this concatenation. An empty expression
            ' passes the check but fails in SQL Server.
            strSQL &= " ORDER BY " & strOrderBy

            ' Create the command object
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

                ' Setup the command
                scCommand.CommandTimeout = 15
                ' The parameters join this command's collection and cannot be reused in another
                ' call.
                scCommand.Parameters.AddRange(aspParams)

                ' Setup the data adapter
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    ' Fill the DataSet
                    Dim dsData As New clsDsDORREZO_Item
                    ' Table name must match the typed DataSet's table.
                    sdaAdapter.Fill(dsData, "DORREZO_Item")

                    ' Return the new DataSet
                    GetDataSetLikeSort = dsData

                End Using  ' sdaAdapter

            End Using  ' scCommand

        Catch exError As System.Threading.ThreadAbortException
            ' No need for handling here
            Throw
        Catch exError As Exception
            Throw New ApplicationException("clsDbDORREZO_Item.GetDataSet: Error retrieving data from table ""DORREZO_Item""" & ": " & exError.Message, exError)
        End Try

    End Function

#End Region

End Class
