' Reads and deletes DORREZO_Item rows through SqlClient, and filters rows of a DORREZO_Item table
' already held in memory. Each database read runs a SELECT over the same fixed column list and
' fills a new clsDsDORREZO_Item through a SqlDataAdapter. The SqlParameter-based overloads treat
' each parameter as a name/value pair: the name, minus its '@', is the column to match. The
' in-memory lookups turn those pairs into a DataTable.Select filter expression, and no query is
' sent to the server. Every failure except a thread abort is rethrown as an ApplicationException
' that names the method and keeps the original as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDORREZO_Item

#Region "Data Access Methods"

    ''' <summary>
    ''' Returns a new dataset whose DORREZO_Item table holds the rows with this ID; it is empty, not
    ''' Nothing, when no row matches.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsDORREZO_Item
        Dim dsResult As clsDsDORREZO_Item
        Dim strSql As String
        Try
            strSql = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] FROM [DORREZO_Item] WHERE [ID] = @ID"
            Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
                ' The 15-second limit applies to every command in this class. A query that runs
                ' past it raises a SqlException, and the generic Catch below wraps it.
                cmdCommand.CommandTimeout = 15
                ' AddWithValue takes the SQL type from the Integer argument, so @ID is sent as an
                ' int parameter.
                cmdCommand.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    ' Each call fills its own new dataset, so callers never share rows between
                    ' calls. If Fill throws, the exception leaves the method and this dataset is
                    ' never returned.
                    dsResult = New clsDsDORREZO_Item()
                    ' The source table name "DORREZO_Item" maps onto the typed table of the same name;
                    ' a different name would make Fill add a separate untyped table.
                    daAdapter.Fill(dsResult, "DORREZO_Item")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' This Catch must stay ahead of the generic one, because the first matching clause
            ' wins. It lets a thread abort pass through unchanged instead of being wrapped.
            Throw
        Catch ex As Exception
            ' The inner exception keeps the original type and stack trace. Only the message gains
            ' the method and table name.
            Throw New ApplicationException("clsDbDORREZO_Item.GetDataSet: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
        End Try
        Return dsResult
    End Function

    ''' <summary>
    ''' Runs the same query as GetDataSet and returns the same result: a new dataset holding every
    ''' row whose ID equals intID, empty when none match. SqlDataAdapter.Fill opens a closed
    ''' connection itself and closes it afterwards. A transaction, however, must belong to
    ''' scConnection.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsDORREZO_Item
        Dim dsResult As clsDsDORREZO_Item
        Dim strSql As String
        Try
            strSql = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] FROM [DORREZO_Item] WHERE [ID] = @ID"
            Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    dsResult = New clsDsDORREZO_Item()
                    daAdapter.Fill(dsResult, "DORREZO_Item")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Item.GetRecord: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
        End Try
        Return dsResult
    End Function

    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsDORREZO_Item
        Dim dsResult As clsDsDORREZO_Item
        Dim lstWhere As List(Of String)
        Dim spParam As SqlParameter
        Dim strSql As String
        Try
            lstWhere = New List(Of String)
            strSql = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] FROM [DORREZO_Item]"
            For Each spParam In aspParams
                ' The parameter name doubles as the column name, so it must be '@' followed by an
                ' exact DORREZO_Item column name.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim("@"c) removes '@' from both ends of the name to form the column name. The
                ' value itself is never put into the SQL text; it stays bound through the
                ' parameter.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters the list is empty, so no WHERE clause is appended at all.
            If lstWhere.Count > 0 Then strSql = strSql & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                ' The caller's SqlParameter objects are added to this command as they are. Their
                ' names must therefore match the placeholders written into the WHERE clause above.
                cmdCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    dsResult = New clsDsDORREZO_Item()
                    daAdapter.Fill(dsResult, "DORREZO_Item")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Item.GetRecord: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
        End Try
        Return dsResult
    End Function

    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsDORREZO_Item
        Dim dsResult As clsDsDORREZO_Item
        Dim lstWhere As List(Of String)
        Dim spParam As SqlParameter
        Dim strSql As String
        Try
            lstWhere = New List(Of String)
            strSql = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] FROM [DORREZO_Item]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The branch depends only on the runtime type of Value. Any non-string value,
                ' including DBNull, falls through to an equality test.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSql = strSql & " WHERE " & Join(lstWhere.ToArray(), " AND ")
            Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdCommand)
                    dsResult = New clsDsDORREZO_Item()
                    daAdapter.Fill(dsResult, "DORREZO_Item")
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Item.GetRecord: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
        End Try
        Return dsResult
    End Function

    ''' <summary>
    ''' Opens its own connection from the configured connection string and runs without a
    ''' transaction. The delete therefore takes effect as soon as the command completes. An ID that
    ''' matches nothing deletes zero rows and raises no error, because the row count from
    ''' ExecuteNonQuery is discarded.
    ''' </summary>
    Friend Shared Sub Delete(ByVal intID As Integer)
        Dim strSql As String
        Try
            strSql = "DELETE FROM [DORREZO_Item] WHERE [ID] = @ID"
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdCommand As New SqlCommand(strSql, scConnection)
                    cmdCommand.CommandTimeout = 15
                    cmdCommand.Parameters.AddWithValue("@ID", intID)
                    cmdCommand.ExecuteNonQuery()
                End Using
                ' Using would dispose and close the connection anyway. This explicit Close only
                ' ends the connection before disposal.
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Item.Delete: Error deleting data from table ""DORREZO_Item"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the caller's connection, which must already be open, because ExecuteNonQuery does
    ''' not open it. The command carries no transaction. If a transaction is active on that
    ''' connection, use the overload that takes the transaction, since SqlClient rejects a command
    ''' that omits it.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)
        Try
            Dim strSql As String = "DELETE FROM [DORREZO_Item] WHERE [ID] = @ID"
            Using cmdCommand As New SqlCommand(strSql, scConnection)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.AddWithValue("@ID", intID)
                cmdCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Item.Delete: Error deleting data from table ""DORREZO_Item"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The delete becomes part of stTransaction. Committing or rolling back is left to the caller,
    ''' so the row reappears if the transaction is rolled back.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)
        Try
            Dim strSql As String = "DELETE FROM [DORREZO_Item] WHERE [ID] = @ID"
            Using cmdCommand As New SqlCommand(strSql, scConnection, stTransaction)
                cmdCommand.CommandTimeout = 15
                cmdCommand.Parameters.AddWithValue("@ID", intID)
                cmdCommand.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Item.Delete: Error deleting data from table ""DORREZO_Item"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Searches rows already loaded in dtTable and never contacts the database. Each parameter
    ''' supplies a column name (after its '@') and a value. All conditions are joined with AND. Only
    ''' the first matching row is returned, or Nothing when there is no match.
    ''' </summary>
    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtDORREZO_Item, ByVal ParamArray aspParams As SqlParameter()) As clsDrDORREZO_Item
        Dim drRows As clsDrDORREZO_Item()
        Dim lstFilter As New List(Of String)
        Dim spParam As SqlParameter
        Try
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    ' Substring(1) drops only the first character, the '@'. Single quotes in the
                    ' value are doubled so it stays one literal: O'Neil becomes Description =
                    ' 'O''Neil'.
                    lstFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf spParam.Value Is Boolean Then
                    ' CStr writes the Boolean as "True" or "False" inside quotes. The Select
                    ' expression compares that string literal with the column value.
                    lstFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
                ElseIf TypeOf spParam.Value Is DateTime Then
                    ' The invariant format inside # delimiters keeps the date literal independent
                    ' of the current culture's day/month order.
                    lstFilter.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    ' Strings were already handled above, so only non-string values reach this
                    ' test. The invariant number format writes 12.5 with a '.', even where the
                    ' current culture uses a comma as decimal separator.
                    lstFilter.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    ' Any other value type, such as DBNull or Guid, is rejected here. A Nothing
                    ' value also ends in this branch; the GetType call then throws, and the outer
                    ' Catch wraps that exception.
                    Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType().ToString() & "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next
            ' With no parameters, the joined filter is an empty string, and Select returns every
            ' row. The DirectCast requires the array that Select returns to be typed as
            ' clsDrDORREZO_Item rows.
            drRows = DirectCast(dtTable.Select(String.Join(" AND ", lstFilter.ToArray())), clsDrDORREZO_Item())
            ' Callers must check for Nothing, since a missing match is not reported as an error.
            If drRows Is Nothing OrElse drRows.Length = 0 Then Return Nothing
            Return drRows(0)
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Item.LookupDataRowFromTable: Error filtering data in table ""DORREZO_Item"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the same filter as LookupDataRowFromTable. Instead of returning the first match, it
    ''' copies every matching row into a new, separate table.
    ''' </summary>
    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtDORREZO_Item, ByVal ParamArray aspParams As SqlParameter()) As clsDtDORREZO_Item
        Dim drRows As clsDrDORREZO_Item()
        Dim drRow As clsDrDORREZO_Item
        Dim dtResult As clsDtDORREZO_Item
        Dim lstFilter As New List(Of String)
        Dim spParam As SqlParameter
        Try
            ' The result table is created before filtering, so zero matches returns an empty table
            ' rather than Nothing.
            dtResult = New clsDtDORREZO_Item()
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    lstFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf spParam.Value Is Boolean Then
                    lstFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
                ElseIf TypeOf spParam.Value Is DateTime Then
                    lstFilter.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    lstFilter.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType().ToString() & "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next
            drRows = DirectCast(dtTable.Select(String.Join(" AND ", lstFilter.ToArray())), clsDrDORREZO_Item())
            If drRows IsNot Nothing Then
                For Each drRow In drRows
                    ' ImportRow copies the row's values and its RowState into dtResult. The source
                    ' row stays in dtTable, so later edits to the result leave dtTable unchanged.
                    dtResult.ImportRow(drRow)
                Next
            End If
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Item.LookupDataTableFromTable: Error filtering data in table ""DORREZO_Item"": " & ex.Message, ex)
        End Try
        Return dtResult
    End Function

    Friend Partial Class clsDtDORREZO_Item
        Inherits System.Data.TypedTableBase(Of clsDrDORREZO_Item)

        ''' <summary>
        ''' The table name is set before InitClass runs. InitClass sits between BeginInit and
        ''' EndInit, so the table's initialization completes only once it has finished.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "DORREZO_Item"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings from the given table, not its columns or rows.
        ''' CaseSensitive, Locale and Namespace are copied only where they differ from the owning
        ''' dataset's values; otherwise the defaults stay. The code reads table.DataSet, so the
        ''' given table is expected to belong to a dataset.
        ''' </summary>
        Friend Sub New(ByVal table As System.Data.DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If table.Locale.ToString() <> table.DataSet.Locale.ToString() Then
                Me.Locale = table.Locale
            End If
            If table.Namespace <> table.DataSet.Namespace Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' The base constructor restores the schema and data from the serialized form. InitVars
        ''' then has to run so that the m_dc fields point at the restored columns; otherwise the
        ''' Column properties would return Nothing.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

#Region "Strongly-Typed Column Properties"

        ''' <summary>
        ''' Each Column property returns the DataColumn stored in its m_dc field. The field is
        ''' Nothing until the table has been initialized or deserialized.
        ''' </summary>
        Public ReadOnly Property IDColumn() As System.Data.DataColumn
            Get
                Return m_dcID
            End Get
        End Property

        Public ReadOnly Property ItemLookupCodeColumn() As System.Data.DataColumn
            Get
                Return m_dcItemLookupCode
            End Get
        End Property

        Public ReadOnly Property DescriptionColumn() As System.Data.DataColumn
            Get
                Return m_dcDescription
            End Get
        End Property

        Public ReadOnly Property DepartmentIDColumn() As System.Data.DataColumn
            Get
                Return m_dcDepartmentID
            End Get
        End Property

        Public ReadOnly Property CategoryIDColumn() As System.Data.DataColumn
            Get
                Return m_dcCategoryID
            End Get
        End Property

        Public ReadOnly Property SubDescription1Column() As System.Data.DataColumn
            Get
                Return m_dcSubDescription1
            End Get
        End Property

        Public ReadOnly Property SubDescription2Column() As System.Data.DataColumn
            Get
                Return m_dcSubDescription2
            End Get
        End Property

        Public ReadOnly Property SubDescription3Column() As System.Data.DataColumn
            Get
                Return m_dcSubDescription3
            End Get
        End Property

        Public ReadOnly Property WeightColumn() As System.Data.DataColumn
            Get
                Return m_dcWeight
            End Get
        End Property

        Public ReadOnly Property BinLocationColumn() As System.Data.DataColumn
            Get
                Return m_dcBinLocation
            End Get
        End Property

        Public ReadOnly Property ExtendedDescriptionColumn() As System.Data.DataColumn
            Get
                Return m_dcExtendedDescription
            End Get
        End Property

        Public ReadOnly Property NotesColumn() As System.Data.DataColumn
            Get
                Return m_dcNotes
            End Get
        End Property

        Public ReadOnly Property PriceColumn() As System.Data.DataColumn
            Get
                Return m_dcPrice
            End Get
        End Property

        Public ReadOnly Property PriceAColumn() As System.Data.DataColumn
            Get
                Return m_dcPriceA
            End Get
        End Property

        Public ReadOnly Property PriceBColumn() As System.Data.DataColumn
            Get
                Return m_dcPriceB
            End Get
        End Property

#End Region 'Strongly-Typed Column Properties

#Region "Private Members for Strongly-Typed Columns"

        ''' <summary>
        ''' One DataColumn field per column in the SELECT lists above, in the same order.
        ''' </summary>
        Private m_dcID As System.Data.DataColumn
        Private m_dcItemLookupCode As System.Data.DataColumn
        Private m_dcDescription As System.Data.DataColumn
        Private m_dcDepartmentID As System.Data.DataColumn
        Private m_dcCategoryID As System.Data.DataColumn
        Private m_dcSubDescription1 As System.Data.DataColumn
        Private m_dcSubDescription2 As System.Data.DataColumn
        Private m_dcSubDescription3 As System.Data.DataColumn
        Private m_dcWeight As System.Data.DataColumn
        Private m_dcBinLocation As System.Data.DataColumn
        Private m_dcExtendedDescription As System.Data.DataColumn
        Private m_dcNotes As System.Data.DataColumn
        Private m_dcPrice As System.Data.DataColumn
        Private m_dcPriceA As System.Data.DataColumn
        Private m_dcPriceB As System.Data.DataColumn
        Private m_dcPriceC As System.Data.DataColumn
        Private m_dcCost As System.Data.DataColumn
        Private m_dcReplacementCost As System.Data.DataColumn
        Private m_dcTaxID As System.Data.DataColumn
        Private m_dcItemType As System.Data.DataColumn
        Private m_dcSupplierID As System.Data.DataColumn
        Private m_dcSupplierCost As System.Data.DataColumn
        Private m_dcReorderNumber As System.Data.DataColumn
        Private m_dcMasterPackQuantity As System.Data.DataColumn
        Private m_dcBarcodeFormat As System.Data.DataColumn
        Private m_dcPictureName As System.Data.DataColumn
        Private m_dcTagAlongItem As System.Data.DataColumn
        Private m_dcTagAlongQuantity As System.Data.DataColumn
        Private m_dcParentItem As System.Data.DataColumn
        Private m_dcParentQuantity As System.Data.DataColumn
        Private m_dcItemClassID As System.Data.DataColumn
        Private m_dcItemClassDetail1 As System.Data.DataColumn
        Private m_dcItemClassDetail2 As System.Data.DataColumn
        Private m_dcItemClassDetail3 As System.Data.DataColumn
        Private m_dcAttributeID As System.Data.DataColumn
        Private m_dcAttribute0 As System.Data.DataColumn
        Private m_dcAttribute1 As System.Data.DataColumn
        Private m_dcAttribute2 As System.Data.DataColumn
        Private m_dcAttribute3 As System.Data.DataColumn
        Private m_dcUserFieldID As System.Data.DataColumn
        Private m_dcUserField1 As System.Data.DataColumn
        Private m_dcUserField2 As System.Data.DataColumn
        Private m_dcUserField3 As System.Data.DataColumn
        Private m_dcUserField4 As System.Data.DataColumn
        Private m_dcUserField5 As System.Data.DataColumn
        Private m_dcInclude As System.Data.DataColumn
        Private m_dcExisted As System.Data.DataColumn
        Private m_dcSequenceNo As System.Data.DataColumn
        Private m_dcAlias As System.Data.DataColumn
        Private m_dcReorderPoint As System.Data.DataColumn
        Private m_dcRestockLevel As System.Data.DataColumn
        Private m_dcInactive As System.Data.DataColumn
        Private m_dcTaxRate As System.Data.DataColumn
        Private m_dcItemNotDiscountable As System.Data.DataColumn

#End Region 'Private Members for Strongly-Typed Column Properties

    End Class 'clsDtDORREZO_Item

#End Region 'Data Access Methods

End Class
