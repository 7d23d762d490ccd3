' Reads rows of the DORREZO_Item table, from the database named by Settings.RmsConnectionString,
' into the typed table clsDtDORREZO_Item and its rows clsDrDORREZO_Item. Every method selects the
' same fixed column list. The methods differ only in how they build the WHERE and ORDER BY
' clauses: by the ID column, by equality or LIKE filters built from SqlParameter names, or by a
' checked sort string. Each call opens its own connection, runs one command, fills a new typed
' table and closes the connection, so calls share no state. Any failure other than a thread abort
' is rethrown as an ApplicationException that carries the original as its inner exception.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports ValtaVio.modDeclarations
Partial Friend NotInheritable Class clsDbDORREZO_Item

#Region "Methods - Select"
    ' Select one row based on passed sql parameters
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDbDORREZO_Item.clsDrDORREZO_Item
        ' Stays Nothing when no row matches, so callers must test the result for Nothing before
        ' using it.
        Dim nDataRow As clsDbDORREZO_Item.clsDrDORREZO_Item = Nothing
        Try
            ' Collects one condition per parameter; they are joined with AND, so a row must meet
            ' every condition to be returned.
            Dim lstrWhere As New List(Of String)
            ' This same column list is repeated in every method of this file, so a change to the
            ' selected columns has to be made in each of them.
            Dim strSQL As String = "SELECT [ID], [ItemLookupCode], [Description], " & _
                "[DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], " & _
                "[SubDescription3], [Weight], [BinLocation], [ExtendedDescription], " & _
                "[Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], " & _
                "[TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], " & _
                "[MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], " & _
                "[TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], " & _
                "[ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], " & _
                "[Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], " & _
                "[UserField1], [UserField2], [UserField3], [UserField4], [UserField5], " & _
                "[Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], " & _
                "[RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " & _
                "FROM [DORREZO_Item]"

            ' Each parameter name is also the column name, so "@ItemLookupCode" becomes
            ' "[ItemLookupCode] = @ItemLookupCode". Apart from the '@', names must match DORREZO_Item
            ' columns exactly or the query fails.
            For Each nParam As SqlParameter In aspParams
                ' Without this check, a name such as "Price" would yield "[Price] = Price", which
                ' compares the column with itself instead of with the parameter value.
                If Not nParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException _
                            ("Parameter name missing leading '@'. Parameter: " & nParam.ParameterName)
                End If
                ' Trim removes '@' from both ends, so "@Price" gives "[Price] = @Price". The name
                ' between the brackets goes into the SQL text as written, while the value travels
                ' only as a parameter.
                lstrWhere.Add("[" & nParam.ParameterName.Trim("@"c) & "] = " & nParam.ParameterName)
            Next
            ' With no parameters the WHERE clause is left off and the query reads the whole table.
            If lstrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            ' Each call opens a fresh connection. The Using blocks release the connection,
            ' command, adapter and table even when Fill throws; in that case the explicit Close
            ' below is skipped.
            Using nConnection As New SqlConnection(Settings.RmsConnectionString)
                nConnection.Open()
                Using nCommand As New SqlCommand(strSQL, nConnection)
                    ' CommandTimeout is in seconds, so a query that runs longer than 15 seconds
                    ' raises a SqlException, which the Catch below wraps.
                    nCommand.CommandTimeout = 15
                    ' AddRange attaches the caller's own SqlParameter objects to this command's
                    ' collection, so callers should pass new parameter objects rather than ones
                    ' already added to another command.
                    nCommand.Parameters.AddRange(aspParams)
                    Using nAdapter As New SqlDataAdapter(nCommand)
                        Using nDataTable As New clsDtDORREZO_Item
                            ' Fill reads every matching row into the table even though only the
                            ' first is kept, so a broad filter costs as much as reading all of
                            ' those rows.
                            nAdapter.Fill(nDataTable)
                            If nDataTable.Rows.Count > 0 Then
                                ' There is no ORDER BY, so when several rows match, SQL Server
                                ' decides which comes first. The cast needs clsDtDORREZO_Item to
                                ' create its rows as clsDrDORREZO_Item.
                                nDataRow = CType(nDataTable.Rows(0), clsDrDORREZO_Item)
                            End If
                        End Using
                    End Using
                End Using
                nConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged, so the general handler below does not turn it
            ' into an ApplicationException.
            Throw
        Catch ex As Exception
            ' Other errors are wrapped with the method and table name, including the '@' check
            ' above and SQL errors such as an unknown column. The original error stays available
            ' as InnerException.
            Throw New ApplicationException _
                    ("clsDbDORREZO_Item.GetDataRow: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
        End Try
        ' Returning Nothing means no row matched; errors never reach this line because every
        ' failure leaves through the Catch.
        Return nDataRow
    End Function
    ''' <summary>
    ''' Works like the parameter form of GetDataRow, except that string-valued parameters are
    ''' compared with LIKE. The caller therefore puts the SQL wildcards % and _ into the value
    ''' itself.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDbDORREZO_Item.clsDrDORREZO_Item
        Dim nDataRow As clsDbDORREZO_Item.clsDrDORREZO_Item = Nothing
        Try
            Dim lstrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemLookupCode], [Description], " & _
            "[DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], " & _
            "[SubDescription3], [Weight], [BinLocation], [ExtendedDescription], " & _
            "[Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], " & _
            "[TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], " & _
            "[MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], " & _
            "[TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], " & _
            "[ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], " & _
            "[Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], " & _
            "[UserField1], [UserField2], [UserField3], [UserField4], [UserField5], " & _
            "[Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], " & _
            "[RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " & _
            "FROM [DORREZO_Item]"

            For Each nParam As SqlParameter In aspParams
                If Not nParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException _
                            ("Parameter name missing leading '@'. Parameter: " & nParam.ParameterName)
                End If
                ' The test is on the runtime type of Value. A string such as "BOLT%" gives
                ' "[Description] LIKE @Description" and matches values that start with BOLT, while
                ' an Integer or DBNull value gives the plain = comparison.
                If TypeOf nParam.Value Is String Then
                    ' A string with no % or _ matches only equal text, much as = would. A literal
                    ' % in the value has to be written by the caller in LIKE form, for example as
                    ' [%].
                    lstrWhere.Add("[" & nParam.ParameterName.Trim("@"c) & "] LIKE " & nParam.ParameterName)
                Else
                    ' A DBNull value lands here as "= @Name", which under the default ANSI_NULLS
                    ' setting matches no row, not the rows whose column is NULL.
                    lstrWhere.Add("[" & nParam.ParameterName.Trim("@"c) & "] = " & nParam.ParameterName)
                End If
            Next
            If lstrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            Using nConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                nConnection.Open()
                Using nCommand As New SqlClient.SqlCommand(strSQL, nConnection)
                    nCommand.CommandTimeout = 15
                    nCommand.Parameters.AddRange(aspParams)
                    Using nAdapter As New SqlDataAdapter(nCommand)
                        Using nDataTable As New clsDtDORREZO_Item
                            nAdapter.Fill(nDataTable)
                            ' Several items can fit one pattern; as in GetDataRow, which one is
                            ' taken depends on the order SQL Server returns them in.
                            If nDataTable.Rows.Count > 0 Then
                                nDataRow = CType(nDataTable.Rows(0), clsDrDORREZO_Item)
                            End If
                        End Using
                    End Using
                End Using
                nConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wrapped the same way as in GetDataRow, so a caller that catches ApplicationException
            ' handles both methods alike.
            Throw New ApplicationException(
                    "clsDbDORREZO_Item.GetDataRow: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
        End Try
        Return nDataRow
    End Function

    ' Select one row based on passed primary key
    Friend Shared Function GetDataRow( _
            ByVal intID As Integer _
            ) As clsDbDORREZO_Item.clsDrDORREZO_Item
        ' Filters on the ID column only and returns Nothing when no row has that ID.
        Dim nDataRow As clsDbDORREZO_Item.clsDrDORREZO_Item = Nothing
        Try
            Dim strSQL As String
            strSQL = "SELECT [ID], [ItemLookupCode], [Description], " & _
                "[DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], " & _
                "[SubDescription3], [Weight], [BinLocation], [ExtendedDescription], " & _
                "[Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], " & _
                "[TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], " & _
                "[MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], " & _
                "[TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], " & _
                "[ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], " & _
                "[Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], " & _
                "[UserField1], [UserField2], [UserField3], [UserField4], [UserField5], " & _
                "[Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], " & _
                "[RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " & _
                "FROM [DORREZO_Item] WHERE [ID] = @ID"

            Using nConnection As New SqlConnection(Settings.RmsConnectionString)
                nConnection.Open()
                Using nCommand As New SqlCommand(strSQL, nConnection)
                    nCommand.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, giving an int
                    ' parameter for @ID.
                    nCommand.Parameters.AddWithValue("@ID", intID)
                    Using nAdapter As New SqlDataAdapter(nCommand)
                        Using nDataTable As New clsDtDORREZO_Item
                            nAdapter.Fill(nDataTable)
                            If nDataTable.Rows.Count > 0 Then
                                nDataRow = CType(nDataTable.Rows(0), clsDrDORREZO_Item)
                            End If
                        End Using
                    End Using
                End Using
                nConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                    ("clsDbDORREZO_Item.GetDataRow: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
        End Try
        Return nDataRow
    End Function

    ' Select all rows
    Friend Shared Function GetDataTable( _
            ) As clsDbDORREZO_Item.clsDtDORREZO_Item
        ' Returns the filled table, which is empty rather than Nothing when DORREZO_Item has no
        ' rows. An error leaves through the Catch, so a returned value is never Nothing.
        Dim nDataTable As clsDbDORREZO_Item.clsDtDORREZO_Item = Nothing
        Try
            Dim strSQL As String
            strSQL = "SELECT [ID], [ItemLookupCode], [Description], " & _
                "[DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], " & _
                "[SubDescription3], [Weight], [BinLocation], [ExtendedDescription], " & _
                "[Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], " & _
                "[TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], " & _
                "[MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], " & _
                "[TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], " & _
                "[ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], " & _
                "[Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], " & _
                "[UserField1], [UserField2], [UserField3], [UserField4], [UserField5], " & _
                "[Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], " & _
                "[RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " & _
                "FROM [DORREZO_Item]"

            Using nConnection As New SqlConnection(Settings.RmsConnectionString)
                nConnection.Open()
                Using nCommand As New SqlCommand(strSQL, nConnection)
                    nCommand.CommandTimeout = 15
                    Using nAdapter As New SqlDataAdapter(nCommand)
                        ' The table is not inside a Using block because it is the return value; it
                        ' is not disposed here, so keeping or disposing it is up to the caller.
                        nDataTable = New clsDtDORREZO_Item
                        nAdapter.Fill(nDataTable)
                    End Using
                End Using
                nConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                    ("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
        End Try
        Return nDataTable
    End Function
    ''' <summary>
    ''' Reads the whole table ordered by strOrderBy. The sort text is placed into the SQL itself
    ''' because ORDER BY cannot take a column name as a parameter.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
   ByVal strOrderBy As String _
   ) As clsDbDORREZO_Item.clsDtDORREZO_Item
        Dim nDataTable As clsDbDORREZO_Item.clsDtDORREZO_Item = Nothing
        Try
            ' The pattern accepts only a comma-separated list of word-character names, each
            ' optionally in brackets and followed by ASC or DESC in any case. "Price DESC,
            ' [Description]" passes, "Price DESC;" fails at the ';', and an empty string fails
            ' because at least one name is needed.
            If Not Regex.IsMatch(strOrderBy, "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                ' A Nothing sort string makes Regex.IsMatch throw ArgumentNullException instead;
                ' both errors end up wrapped by the Catch below.
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            Dim strSQL As String
            ' The checked text is appended unchanged, so a name that fits the pattern but is not a
            ' DORREZO_Item column fails only when the query runs. A bare number such as "1" also
            ' passes, and SQL Server then sorts by that position in the select list.
            strSQL = "SELECT [ID], [ItemLookupCode], [Description], " & _
                "[DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], " & _
                "[SubDescription3], [Weight], [BinLocation], [ExtendedDescription], " & _
                "[Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], " & _
                "[TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], " & _
                "[MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], " & _
                "[TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], " & _
                "[ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], " & _
                "[Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], " & _
                "[UserField1], [UserField2], [UserField3], [UserField4], [UserField5], " & _
                "[Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], " & _
                "[RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " & _
                "FROM [DORREZO_Item] ORDER BY " & strOrderBy

            Using nConnection As New SqlConnection(Settings.RmsConnectionString)
                nConnection.Open()
                Using nCommand As New SqlCommand(strSQL, nConnection)
                    nCommand.CommandTimeout = 15
                    Using nAdapter As New SqlDataAdapter(nCommand)
                        nDataTable = New clsDtDORREZO_Item
                        ' The returned table holds the rows in the order SQL Server delivered
                        ' them; it is not re-sorted on the client.
                        nAdapter.Fill(nDataTable)
                    End Using
                End Using
                nConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                    ("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
        End Try
        Return nDataTable
    End Function
    ' Select multicolumn, multirow
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDbDORREZO_Item.clsDtDORREZO_Item
        ' Uses the same filter building as the parameter form of GetDataRow, but returns every
        ' matching row; an empty table, not Nothing, means no match.
        Dim nDataTable As clsDbDORREZO_Item.clsDtDORREZO_Item = Nothing
        Try
            Dim lstrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemLookupCode], [Description], " & _
                "[DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], " & _
                "[SubDescription3], [Weight], [BinLocation], [ExtendedDescription], " & _
                "[Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], " & _
                "[TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], " & _
                "[MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], " & _
                "[TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], " & _
                "[ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], " & _
                "[Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], " & _
                "[UserField1], [UserField2], [UserField3], [UserField4], [UserField5], " & _
                "[Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], " & _
                "[RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " & _
                "FROM [DORREZO_Item]"

            For Each nParam As SqlParameter In aspParams
                If Not nParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException _
                            ("Parameter name missing leading '@'. Parameter: " & nParam.ParameterName)
                End If
                ' Two parameters with the same name give two identical conditions and a duplicated
                ' parameter, which SQL Server rejects when the command runs, so the call ends in
                ' the wrapped ApplicationException.
                lstrWhere.Add("[" & nParam.ParameterName.Trim("@"c) & "] = " & nParam.ParameterName)
            Next
            If lstrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            Using nConnection As New SqlConnection(Settings.RmsConnectionString)
                nConnection.Open()
                Using nCommand As New SqlCommand(strSQL, nConnection)
                    nCommand.CommandTimeout = 15
                    ' The parameters are added after the WHERE text is final; each condition
                    ' refers to a parameter by the same name, so the names in the text and in the
                    ' collection line up.
                    nCommand.Parameters.AddRange(aspParams)
                    Using nAdapter As New SqlDataAdapter(nCommand)
                        nDataTable = New clsDtDORREZO_Item
                        nAdapter.Fill(nDataTable)
                    End Using
                End Using
                nConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                    ("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
        End Try
        Return nDataTable
    End Function
    ''' <summary>
    ''' Combines the equality filter of GetDataTable with a sort string checked by the same pattern
    ''' as the other GetDataTableSort. The ORDER BY clause is appended last because it must follow
    ''' WHERE in the SQL.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
    ByVal strOrderBy As String, _
      ByVal ParamArray aspParams() As SqlParameter _
   ) As clsDbDORREZO_Item.clsDtDORREZO_Item
        Dim nDataTable As clsDbDORREZO_Item.clsDtDORREZO_Item = Nothing
        Try
            Dim lstrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemLookupCode], [Description], " & _
                "[DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], " & _
                "[SubDescription3], [Weight], [BinLocation], [ExtendedDescription], " & _
                "[Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], " & _
                "[TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], " & _
                "[MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], " & _
                "[TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], " & _
                "[ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], " & _
                "[Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], " & _
                "[UserField1], [UserField2], [UserField3], [UserField4], [UserField5], " & _
                "[Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], " & _
                "[RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " & _
                "FROM [DORREZO_Item]"

            For Each nParam As SqlParameter In aspParams
                If Not nParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException _
                            ("Parameter name missing leading '@'. Parameter: " & nParam.ParameterName)
                End If
                lstrWhere.Add("[" & nParam.ParameterName.Trim("@"c) & "] = " & nParam.ParameterName)
            Next
            If lstrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If
            ' The sort string is checked after the filter is built but before the connection
            ' opens, so a bad sort string fails without a round trip to the database.
            If Not Regex.IsMatch(strOrderBy, "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            ' For example, "@DepartmentID" with sort "Description" gives "... WHERE [DepartmentID]
            ' = @DepartmentID ORDER BY Description".
            strSQL &= " ORDER BY " & strOrderBy
            Using nConnection As New SqlConnection(Settings.RmsConnectionString)
                nConnection.Open()
                Using nCommand As New SqlCommand(strSQL, nConnection)
                    nCommand.CommandTimeout = 15
                    ' The values are bound only here; the sort text contains no parameters, so
                    ' AddRange covers every placeholder in the query.
                    nCommand.Parameters.AddRange(aspParams)
                    Using nAdapter As New SqlDataAdapter(nCommand)
                        nDataTable = New clsDtDORREZO_Item
                        nAdapter.Fill(nDataTable)
                    End Using
                End Using
                nConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                    ("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
        End Try
        Return nDataTable
    End Function
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDbDORREZO_Item.clsDtDORREZO_Item
        Dim nDataTable As clsDbDORREZO_Item.clsDtDORREZO_Item = Nothing
        Try
            Dim lstrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemLookupCode], [Description], " & _
                "[DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], " & _
                "[SubDescription3], [Weight], [BinLocation], [ExtendedDescription], " & _
                "[Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], " & _
                "[TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], " & _
                "[MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], " & _
                "[TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], " & _
                "[ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], " & _
                "[Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], " & _
                "[UserField1], [UserField2], [UserField3], [UserField4], [UserField5], " & _
                "[Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], " & _
                "[RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] " & _
                "FROM [DORREZO_Item]"

            For Each nParam As SqlParameter In aspParams
                If Not nParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException _
                            ("Parameter name missing leading '@'. Parameter: " & nParam.ParameterName)
                End If
                ' The choice between LIKE and = is made per parameter, so one call can mix pattern
                ' matches on text columns with exact matches on numeric ones.
                If TypeOf nParam.Value Is String Then
                    lstrWhere.Add("[" & nParam.ParameterName.Trim("@"c) & "] LIKE " & nParam.ParameterName)
                Else
                    lstrWhere.Add("[" & nParam.ParameterName.Trim("@"c) & "] = " & nParam.ParameterName)
                End If
            Next
            If lstrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstrWhere.ToArray, " AND ")
            End If

            Using nConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                nConnection.Open()
                Using nCommand As New SqlClient.SqlCommand(strSQL, nConnection)
                    nCommand.CommandTimeout = 15
                    nCommand.Parameters.AddRange(aspParams)
                    Using nAdapter As New SqlDataAdapter(nCommand)
                        nDataTable = New clsDtDORREZO_Item
                        ' The filled table is returned undisposed and belongs to the caller; it
                        ' has no particular order because no ORDER BY is sent.
                        nAdapter.Fill(nDataTable)
                    End Using
                End Using
                nConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
                    ("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
        End Try
        ' Reached only after a successful Fill, so the result is a table, possibly empty, never
        ' Nothing.
        Return nDataTable
    End Function
#End Region

End Class
