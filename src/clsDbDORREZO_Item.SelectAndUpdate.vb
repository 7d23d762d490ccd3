Partial Friend NotInheritable Class clsDbDORREZO_Item

    ''' <summary>
    ''' Updates an existing record in the table.
    ''' </summary>
    ''' <param name="scConnection">An open SQL connection.</param>
    ''' <param name="intID">Record to update.</param>
    ''' <param name="strItemLookupCode">Max length 16.</param>
    ''' <param name="strDescription">Max length 48.</param>
    ''' <param name="intDepartmentID">0=NULL.</param>
    ''' <param name="intCategoryID">0=NULL.</param>
    ''' <param name="strSubDescription1">Max length 32.</param>
    ''' <param name="strSubDescription2">Max length 32.</param>
    ''' <param name="strSubDescription3">Max length 32.</param>
    ''' <param name="dblWeight"></param>
    ''' <param name="strBinLocation">Max length 32.</param>
    ''' <param name="strExtendedDescription">Max length 512.</param>
    ''' <param name="strNotes">Nullable. Max length 2147483647.</param>
    ''' <param name="decPrice"></param>
    ''' <param name="decPriceA"></param>
    ''' <param name="decPriceB"></param>
    ''' <param name="decPriceC"></param>
    ''' <param name="decCost"></param>
    ''' <param name="decReplacementCost"></param>
    ''' <param name="intTaxID">0=NULL.</param>
    ''' <param name="shtItemType"></param>
    ''' <param name="intSupplierID">0=NULL.</param>
    ''' <param name="decSupplierCost"></param>
    ''' <param name="strReorderNumber">Max length 21.</param>
    ''' <param name="intMasterPackQuantity">0=NULL.</param>
    ''' <param name="shtBarcodeFormat"></param>
    ''' <param name="strPictureName">Max length 30.</param>
    ''' <param name="intTagAlongItem">0=NULL.</param>
    ''' <param name="dblTagAlongQuantity"></param>
    ''' <param name="intParentItem">0=NULL.</param>
    ''' <param name="dblParentQuantity"></param>
    ''' <param name="intItemClassID">0=NULL.</param>
    ''' <param name="strItemClassDetail1">Max length 32.</param>
    ''' <param name="strItemClassDetail2">Max length 32.</param>
    ''' <param name="strItemClassDetail3">Max length 32.</param>
    ''' <param name="intAttributeID">0=NULL.</param>
    ''' <param name="strAttribute0">Max length 32.</param>
    ''' <param name="strAttribute1">Max length 32.</param>
    ''' <param name="strAttribute2">Max length 32.</param>
    ''' <param name="strAttribute3">Max length 32.</param>
    ''' <param name="intUserFieldID">0=NULL.</param>
    ''' <param name="strUserField1">Max length 32.</param>
    ''' <param name="strUserField2">Max length 32.</param>
    ''' <param name="strUserField3">Max length 32.</param>
    ''' <param name="strUserField4">Max length 32.</param>
    ''' <param name="strUserField5">Max length 32.</param>
    ''' <param name="blnInclude"></param>
    ''' <param name="intExisted"></param>
    ''' <param name="intSequenceNo"></param>
    ''' <param name="strAlias">Max length 32.</param>
    ''' <param name="dblReorderPoint"></param>
    ''' <param name="dblRestockLevel"></param>
    ''' <param name="blnInactive"></param>
    ''' <param name="dblTaxRate"></param>
    ''' <param name="blnItemNotDiscountable"></param>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ByVal strItemLookupCode As String, ByVal strDescription As String, ByVal intDepartmentID As Integer, ByVal intCategoryID As Integer, ByVal strSubDescription1 As String, ByVal strSubDescription2 As String, ByVal strSubDescription3 As String, ByVal dblWeight As Double, ByVal strBinLocation As String, ByVal strExtendedDescription As String, ByVal strNotes As String, ByVal decPrice As Decimal, ByVal decPriceA As Decimal, ByVal decPriceB As Decimal, ByVal decPriceC As Decimal, ByVal decCost As Decimal, ByVal decReplacementCost As Decimal, ByVal intTaxID As Integer, ByVal shtItemType As Short, ByVal intSupplierID As Integer, ByVal decSupplierCost As Decimal, ByVal strReorderNumber As String, ByVal intMasterPackQuantity As Integer, ByVal shtBarcodeFormat As Short, ByVal strPictureName As String, ByVal intTagAlongItem As Integer, ByVal dblTagAlongQuantity As Double, ByVal intParentItem As Integer, ByVal dblParentQuantity As Double, ByVal intItemClassID As Integer, ByVal strItemClassDetail1 As String, ByVal strItemClassDetail2 As String, ByVal strItemClassDetail3 As String, ByVal intAttributeID As Integer, ByVal strAttribute0 As String, ByVal strAttribute1 As String, ByVal strAttribute2 As String, ByVal strAttribute3 As String, ByVal intUserFieldID As Integer, ByVal strUserField1 As String, ByVal strUserField2 As String, ByVal strUserField3 As String, ByVal strUserField4 As String, ByVal strUserField5 As String, ByVal blnInclude As Boolean, ByVal intExisted As Integer, ByVal intSequenceNo As Integer, ByVal strAlias As String, ByVal dblReorderPoint As Double, ByVal dblRestockLevel As Double, ByVal blnInactive As Boolean, ByVal dblTaxRate As Double, ByVal blnItemNotDiscountable As Boolean)
        ' Sets every column of the row whose ID is intID in one statement. If no row has that
        ' ID, nothing changes and no error is raised, because the affected-row count is not
        ' checked. A 15-second command timeout applies, and a timeout surfaces as the
        ' ApplicationException below, like any other failure.
        Try
            'Setup the SQL string.
            Const strSQL As String = "UPDATE [DORREZO_Item] SET [ItemLookupCode] = @ItemLookupCode, [Description] = @Description, [DepartmentID] = @DepartmentID, [CategoryID] = @CategoryID, [SubDescription1] = @SubDescription1, [SubDescription2] = @SubDescription2, [SubDescription3] = @SubDescription3, [Weight] = @Weight, [BinLocation] = @BinLocation, [ExtendedDescription] = @ExtendedDescription, [Notes] = @Notes, [Price] = @Price, [PriceA] = @PriceA, [PriceB] = @PriceB, [PriceC] = @PriceC, [Cost] = @Cost, [ReplacementCost] = @ReplacementCost, [TaxID] = @TaxID, [ItemType] = @ItemType, [SupplierID] = @SupplierID, [SupplierCost] = @SupplierCost, [ReorderNumber] = @ReorderNumber, [MasterPackQuantity] = @MasterPackQuantity, [BarcodeFormat] = @BarcodeFormat, [PictureName] = @PictureName, [TagAlongItem] = @TagAlongItem, [TagAlongQuantity] = @TagAlongQuantity, [ParentItem] = @ParentItem, [ParentQuantity] = @ParentQuantity, [ItemClassID] = @ItemClassID, [ItemClassDetail1] = @ItemClassDetail1, [ItemClassDetail2] = @ItemClassDetail2, [ItemClassDetail3] = @ItemClassDetail3, [AttributeID] = @AttributeID, [Attribute0] = @Attribute0, [Attribute1] = @Attribute1, [Attribute2] = @Attribute2, [Attribute3] = @Attribute3, [UserFieldID] = @UserFieldID, [UserField1] = @UserField1, [UserField2] = @UserField2, [UserField3] = @UserField3, [UserField4] = @UserField4, [UserField5] = @UserField5, [Include] = @Include, [Existed] = @Existed, [SequenceNo] = @SequenceNo, [Alias] = @Alias, [ReorderPoint] = @ReorderPoint, [RestockLevel] = @RestockLevel, [Inactive] = @Inactive, [TaxRate] = @TaxRate, [ItemNotDiscountable] = @ItemNotDiscountable WHERE [ID] = @ID"

            'Create the database command.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                'Increate the timeout.
                scCommand.CommandTimeout = 15

                'Populate the parameters.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Parameters are matched by name, so the order of these Add calls need not
                ' follow the SET list, but each name must match a placeholder in strSQL.
                ' String arguments other than Notes need a value: a parameter whose Value is
                ' Nothing is not sent, and the statement then fails for a missing parameter.
                scCommand.Parameters.Add("@ItemLookupCode", SqlDbType.NVarChar).Value = strItemLookupCode
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                scCommand.Parameters.Add("@CategoryID", SqlDbType.Int).Value = intCategoryID
                scCommand.Parameters.Add("@SubDescription1", SqlDbType.NVarChar).Value = strSubDescription1
                scCommand.Parameters.Add("@SubDescription2", SqlDbType.NVarChar).Value = strSubDescription2
                scCommand.Parameters.Add("@SubDescription3", SqlDbType.NVarChar).Value = strSubDescription3
                scCommand.Parameters.Add("@Weight", SqlDbType.Float).Value = dblWeight
                scCommand.Parameters.Add("@BinLocation", SqlDbType.NVarChar).Value = strBinLocation
                scCommand.Parameters.Add("@ExtendedDescription", SqlDbType.NVarChar).Value = strExtendedDescription
                ' Only Notes turns Nothing into DBNull, which stores SQL NULL. An empty string
                ' is stored as an empty string, not NULL.
                If strNotes Is Nothing Then
                    scCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                End If
                ' Money stores four decimal places and has a smaller range than Decimal. A
                ' value outside that range fails when the command runs and is wrapped below.
                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                scCommand.Parameters.Add("@PriceA", SqlDbType.Money).Value = decPriceA
                scCommand.Parameters.Add("@PriceB", SqlDbType.Money).Value = decPriceB
                scCommand.Parameters.Add("@PriceC", SqlDbType.Money).Value = decPriceC
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                scCommand.Parameters.Add("@ReplacementCost", SqlDbType.Money).Value = decReplacementCost
                scCommand.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                scCommand.Parameters.Add("@ItemType", SqlDbType.SmallInt).Value = shtItemType
                scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                scCommand.Parameters.Add("@SupplierCost", SqlDbType.Money).Value = decSupplierCost
                scCommand.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = strReorderNumber
                scCommand.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = intMasterPackQuantity
                scCommand.Parameters.Add("@BarcodeFormat", SqlDbType.SmallInt).Value = shtBarcodeFormat
                scCommand.Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = strPictureName
                scCommand.Parameters.Add("@TagAlongItem", SqlDbType.Int).Value = intTagAlongItem
                scCommand.Parameters.Add("@TagAlongQuantity", SqlDbType.Float).Value = dblTagAlongQuantity
                scCommand.Parameters.Add("@ParentItem", SqlDbType.Int).Value = intParentItem
                scCommand.Parameters.Add("@ParentQuantity", SqlDbType.Float).Value = dblParentQuantity
                scCommand.Parameters.Add("@ItemClassID", SqlDbType.Int).Value = intItemClassID
                scCommand.Parameters.Add("@ItemClassDetail1", SqlDbType.NVarChar).Value = strItemClassDetail1
                scCommand.Parameters.Add("@ItemClassDetail2", SqlDbType.NVarChar).Value = strItemClassDetail2
                scCommand.Parameters.Add("@ItemClassDetail3", SqlDbType.NVarChar).Value = strItemClassDetail3
                scCommand.Parameters.Add("@AttributeID", SqlDbType.Int).Value = intAttributeID
                scCommand.Parameters.Add("@Attribute0", SqlDbType.NVarChar).Value = strAttribute0
                scCommand.Parameters.Add("@Attribute1", SqlDbType.NVarChar).Value = strAttribute1
                scCommand.Parameters.Add("@Attribute2", SqlDbType.NVarChar).Value = strAttribute2
                scCommand.Parameters.Add("@Attribute3", SqlDbType.NVarChar).Value = strAttribute3
                scCommand.Parameters.Add("@UserFieldID", SqlDbType.Int).Value = intUserFieldID
                scCommand.Parameters.Add("@UserField1", SqlDbType.NVarChar).Value = strUserField1
                scCommand.Parameters.Add("@UserField2", SqlDbType.NVarChar).Value = strUserField2
                scCommand.Parameters.Add("@UserField3", SqlDbType.NVarChar).Value = strUserField3
                scCommand.Parameters.Add("@UserField4", SqlDbType.NVarChar).Value = strUserField4
                scCommand.Parameters.Add("@UserField5", SqlDbType.NVarChar).Value = strUserField5
                scCommand.Parameters.Add("@Include", SqlDbType.Bit).Value = blnInclude
                scCommand.Parameters.Add("@Existed", SqlDbType.Int).Value = intExisted
                scCommand.Parameters.Add("@SequenceNo", SqlDbType.Int).Value = intSequenceNo
                scCommand.Parameters.Add("@Alias", SqlDbType.NVarChar).Value = strAlias
                scCommand.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = dblReorderPoint
                scCommand.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = dblRestockLevel
                scCommand.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
                scCommand.Parameters.Add("@ItemNotDiscountable", SqlDbType.Bit).Value = blnItemNotDiscountable

                'Run the sql command.
                scCommand.ExecuteNonQuery()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            ' An abort is rethrown unchanged so the wrapper below does not disguise it as a
            ' database error.
            Throw
        Catch ex As Exception
            ' Every other failure is wrapped, with the original kept as InnerException and its
            ' message prefixed by the method and table name.
            Throw New ApplicationException("clsDbDORREZO_Item.Update: Error updating record in table ""DORREZO_Item"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <exclude />
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer, ParamArray aspParams() As SqlClient.SqlParameter)
        ' Holds one "[Column] = @Column" clause per parameter, in the order given.
        Dim lstUpdates As New List(Of String)
        ' Only the columns named in aspParams change, and all others keep their values. As
        ' with the full update, a missing ID changes nothing and raises no error.
        Try
            'Build the list of columns to update.
            For Each spSqlParam As SqlClient.SqlParameter In aspParams
                ' Without the leading '@' the name could not serve as both column and
                ' placeholder. This exception is caught by the handler below and rewrapped, so
                ' callers see it as the inner exception of the "Error updating record"
                ' message.
                If Not spSqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spSqlParam.ParameterName)
                End If
                ' The column name is taken from the parameter name, so each parameter must be
                ' named after an DORREZO_Item column with a leading '@'. For example "@Price"
                ' becomes "[Price] = @Price". The name goes into the SQL text itself, while
                ' only the value is sent as a parameter.
                lstUpdates.Add("[" & spSqlParam.ParameterName.TrimStart("@"c) & "] = " & spSqlParam.ParameterName)
            Next
            ' With "@Price" and "@Cost" this yields "UPDATE [DORREZO_Item] SET [Price] = @Price,
            ' [Cost] = @Cost WHERE [ID] = @ID". With no parameters the SET list is empty, the
            ' statement is invalid, and the server error is wrapped below.
            Dim strSQL As String = "UPDATE [DORREZO_Item] SET " & String.Join(", ", lstUpdates.ToArray) & " WHERE [ID] = @ID"

            'Create the database command.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                'Increase the timeout.
                scCommand.CommandTimeout = 15

                'Populate the parameters.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' ADO.NET rejects a parameter that another command's collection already holds,
                ' so every call needs its own parameter instances. aspParams should not
                ' include "@ID"; the row key always comes from intID, added just above.
                scCommand.Parameters.AddRange(aspParams)

                'Run the sql command.
                scCommand.ExecuteNonQuery()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            ' An abort is rethrown unchanged so the wrapper below does not disguise it as a
            ' database error.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Item.Update: Error updating record in table ""DORREZO_Item"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates an existing record in the table.
    ''' </summary>
    ''' <param name="scConnection">An open SQL connection.</param>
    ''' <param name="stTransaction">A pending SQL transaction.</param>
    ''' <param name="intID">Record to update.</param>
    ''' <param name="strItemLookupCode">Max length 16.</param>
    ''' <param name="strDescription">Max length 48.</param>
    ''' <param name="intDepartmentID">0=NULL.</param>
    ''' <param name="intCategoryID">0=NULL.</param>
    ''' <param name="strSubDescription1">Max length 32.</param>
    ''' <param name="strSubDescription2">Max length 32.</param>
    ''' <param name="strSubDescription3">Max length 32.</param>
    ''' <param name="dblWeight"></param>
    ''' <param name="strBinLocation">Max length 32.</param>
    ''' <param name="strExtendedDescription">Max length 512.</param>
    ''' <param name="strNotes">Nullable. Max length 2147483647.</param>
    ''' <param name="decPrice"></param>
    ''' <param name="decPriceA"></param>
    ''' <param name="decPriceB"></param>
    ''' <param name="decPriceC"></param>
    ''' <param name="decCost"></param>
    ''' <param name="decReplacementCost"></param>
    ''' <param name="intTaxID">0=NULL.</param>
    ''' <param name="shtItemType"></param>
    ''' <param name="intSupplierID">0=NULL.</param>
    ''' <param name="decSupplierCost"></param>
    ''' <param name="strReorderNumber">Max length 21.</param>
    ''' <param name="intMasterPackQuantity">0=NULL.</param>
    ''' <param name="shtBarcodeFormat"></param>
    ''' <param name="strPictureName">Max length 30.</param>
    ''' <param name="intTagAlongItem">0=NULL.</param>
    ''' <param name="dblTagAlongQuantity"></param>
    ''' <param name="intParentItem">0=NULL.</param>
    ''' <param name="dblParentQuantity"></param>
    ''' <param name="intItemClassID">0=NULL.</param>
    ''' <param name="strItemClassDetail1">Max length 32.</param>
    ''' <param name="strItemClassDetail2">Max length 32.</param>
    ''' <param name="strItemClassDetail3">Max length 32.</param>
    ''' <param name="intAttributeID">0=NULL.</param>
    ''' <param name="strAttribute0">Max length 32.</param>
    ''' <param name="strAttribute1">Max length 32.</param>
    ''' <param name="strAttribute2">Max length 32.</param>
    ''' <param name="strAttribute3">Max length 32.</param>
    ''' <param name="intUserFieldID">0=NULL.</param>
    ''' <param name="strUserField1">Max length 32.</param>
    ''' <param name="strUserField2">Max length 32.</param>
    ''' <param name="strUserField3">Max length 32.</param>
    ''' <param name="strUserField4">Max length 32.</param>
    ''' <param name="strUserField5">Max length 32.</param>
    ''' <param name="blnInclude"></param>
    ''' <param name="intExisted"></param>
    ''' <param name="intSequenceNo"></param>
    ''' <param name="strAlias">Max length 32.</param>
    ''' <param name="dblReorderPoint"></param>
    ''' <param name="dblRestockLevel"></param>
    ''' <param name="blnInactive"></param>
    ''' <param name="dblTaxRate"></param>
    ''' <param name="blnItemNotDiscountable"></param>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ByVal strItemLookupCode As String, ByVal strDescription As String, ByVal intDepartmentID As Integer, ByVal intCategoryID As Integer, ByVal strSubDescription1 As String, ByVal strSubDescription2 As String, ByVal strSubDescription3 As String, ByVal dblWeight As Double, ByVal strBinLocation As String, ByVal strExtendedDescription As String, ByVal strNotes As String, ByVal decPrice As Decimal, ByVal decPriceA As Decimal, ByVal decPriceB As Decimal, ByVal decPriceC As Decimal, ByVal decCost As Decimal, ByVal decReplacementCost As Decimal, ByVal intTaxID As Integer, ByVal shtItemType As Short, ByVal intSupplierID As Integer, ByVal decSupplierCost As Decimal, ByVal strReorderNumber As String, ByVal intMasterPackQuantity As Integer, ByVal shtBarcodeFormat As Short, ByVal strPictureName As String, ByVal intTagAlongItem As Integer, ByVal dblTagAlongQuantity As Double, ByVal intParentItem As Integer, ByVal dblParentQuantity As Double, ByVal intItemClassID As Integer, ByVal strItemClassDetail1 As String, ByVal strItemClassDetail2 As String, ByVal strItemClassDetail3 As String, ByVal intAttributeID As Integer, ByVal strAttribute0 As String, ByVal strAttribute1 As String, ByVal strAttribute2 As String, ByVal strAttribute3 As String, ByVal intUserFieldID As Integer, ByVal strUserField1 As String, ByVal strUserField2 As String, ByVal strUserField3 As String, ByVal strUserField4 As String, ByVal strUserField5 As String, ByVal blnInclude As Boolean, ByVal intExisted As Integer, ByVal intSequenceNo As Integer, ByVal strAlias As String, ByVal dblReorderPoint As Double, ByVal dblRestockLevel As Double, ByVal blnInactive As Boolean, ByVal dblTaxRate As Double, ByVal blnItemNotDiscountable As Boolean)
        ' Same statement as the overload without a transaction, but the command is bound to
        ' stTransaction. SqlClient requires this when the connection has a pending local
        ' transaction and throws otherwise. stTransaction must belong to scConnection. Commit
        ' or rollback is left to the caller, so a rollback undoes this update.
        Try
            'Setup the SQL string.
            Const strSQL As String = "UPDATE [DORREZO_Item] SET [ItemLookupCode] = @ItemLookupCode, [Description] = @Description, [DepartmentID] = @DepartmentID, [CategoryID] = @CategoryID, [SubDescription1] = @SubDescription1, [SubDescription2] = @SubDescription2, [SubDescription3] = @SubDescription3, [Weight] = @Weight, [BinLocation] = @BinLocation, [ExtendedDescription] = @ExtendedDescription, [Notes] = @Notes, [Price] = @Price, [PriceA] = @PriceA, [PriceB] = @PriceB, [PriceC] = @PriceC, [Cost] = @Cost, [ReplacementCost] = @ReplacementCost, [TaxID] = @TaxID, [ItemType] = @ItemType, [SupplierID] = @SupplierID, [SupplierCost] = @SupplierCost, [ReorderNumber] = @ReorderNumber, [MasterPackQuantity] = @MasterPackQuantity, [BarcodeFormat] = @BarcodeFormat, [PictureName] = @PictureName, [TagAlongItem] = @TagAlongItem, [TagAlongQuantity] = @TagAlongQuantity, [ParentItem] = @ParentItem, [ParentQuantity] = @ParentQuantity, [ItemClassID] = @ItemClassID, [ItemClassDetail1] = @ItemClassDetail1, [ItemClassDetail2] = @ItemClassDetail2, [ItemClassDetail3] = @ItemClassDetail3, [AttributeID] = @AttributeID, [Attribute0] = @Attribute0, [Attribute1] = @Attribute1, [Attribute2] = @Attribute2, [Attribute3] = @Attribute3, [UserFieldID] = @UserFieldID, [UserField1] = @UserField1, [UserField2] = @UserField2, [UserField3] = @UserField3, [UserField4] = @UserField4, [UserField5] = @UserField5, [Include] = @Include, [Existed] = @Existed, [SequenceNo] = @SequenceNo, [Alias] = @Alias, [ReorderPoint] = @ReorderPoint, [RestockLevel] = @RestockLevel, [Inactive] = @Inactive, [TaxRate] = @TaxRate, [ItemNotDiscountable] = @ItemNotDiscountable WHERE [ID] = @ID"

            'Create the database command.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                'Increate the timeout.
                scCommand.CommandTimeout = 15

                'Populate the parameters.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Parameters are matched by name, so their order is free. String arguments
                ' other than Notes must not be Nothing, because a parameter with a Nothing
                ' value is not sent and the statement fails.
                scCommand.Parameters.Add("@ItemLookupCode", SqlDbType.NVarChar).Value = strItemLookupCode
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                scCommand.Parameters.Add("@CategoryID", SqlDbType.Int).Value = intCategoryID
                scCommand.Parameters.Add("@SubDescription1", SqlDbType.NVarChar).Value = strSubDescription1
                scCommand.Parameters.Add("@SubDescription2", SqlDbType.NVarChar).Value = strSubDescription2
                scCommand.Parameters.Add("@SubDescription3", SqlDbType.NVarChar).Value = strSubDescription3
                scCommand.Parameters.Add("@Weight", SqlDbType.Float).Value = dblWeight
                scCommand.Parameters.Add("@BinLocation", SqlDbType.NVarChar).Value = strBinLocation
                scCommand.Parameters.Add("@ExtendedDescription", SqlDbType.NVarChar).Value = strExtendedDescription
                ' Only Notes turns Nothing into DBNull, which stores SQL NULL. An empty string
                ' is stored as an empty string, not NULL.
                If strNotes Is Nothing Then
                    scCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                End If
                ' Money stores four decimal places and has a smaller range than Decimal. A
                ' value outside that range fails when the command runs and is wrapped below.
                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                scCommand.Parameters.Add("@PriceA", SqlDbType.Money).Value = decPriceA
                scCommand.Parameters.Add("@PriceB", SqlDbType.Money).Value = decPriceB
                scCommand.Parameters.Add("@PriceC", SqlDbType.Money).Value = decPriceC
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                scCommand.Parameters.Add("@ReplacementCost", SqlDbType.Money).Value = decReplacementCost
                scCommand.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                scCommand.Parameters.Add("@ItemType", SqlDbType.SmallInt).Value = shtItemType
                scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                scCommand.Parameters.Add("@SupplierCost", SqlDbType.Money).Value = decSupplierCost
                scCommand.Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = strReorderNumber
                scCommand.Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = intMasterPackQuantity
                scCommand.Parameters.Add("@BarcodeFormat", SqlDbType.SmallInt).Value = shtBarcodeFormat
                scCommand.Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = strPictureName
                scCommand.Parameters.Add("@TagAlongItem", SqlDbType.Int).Value = intTagAlongItem
                scCommand.Parameters.Add("@TagAlongQuantity", SqlDbType.Float).Value = dblTagAlongQuantity
                scCommand.Parameters.Add("@ParentItem", SqlDbType.Int).Value = intParentItem
                scCommand.Parameters.Add("@ParentQuantity", SqlDbType.Float).Value = dblParentQuantity
                scCommand.Parameters.Add("@ItemClassID", SqlDbType.Int).Value = intItemClassID
                scCommand.Parameters.Add("@ItemClassDetail1", SqlDbType.NVarChar).Value = strItemClassDetail1
                scCommand.Parameters.Add("@ItemClassDetail2", SqlDbType.NVarChar).Value = strItemClassDetail2
                scCommand.Parameters.Add("@ItemClassDetail3", SqlDbType.NVarChar).Value = strItemClassDetail3
                scCommand.Parameters.Add("@AttributeID", SqlDbType.Int).Value = intAttributeID
                scCommand.Parameters.Add("@Attribute0", SqlDbType.NVarChar).Value = strAttribute0
                scCommand.Parameters.Add("@Attribute1", SqlDbType.NVarChar).Value = strAttribute1
                scCommand.Parameters.Add("@Attribute2", SqlDbType.NVarChar).Value = strAttribute2
                scCommand.Parameters.Add("@Attribute3", SqlDbType.NVarChar).Value = strAttribute3
                scCommand.Parameters.Add("@UserFieldID", SqlDbType.Int).Value = intUserFieldID
                scCommand.Parameters.Add("@UserField1", SqlDbType.NVarChar).Value = strUserField1
                scCommand.Parameters.Add("@UserField2", SqlDbType.NVarChar).Value = strUserField2
                scCommand.Parameters.Add("@UserField3", SqlDbType.NVarChar).Value = strUserField3
                scCommand.Parameters.Add("@UserField4", SqlDbType.NVarChar).Value = strUserField4
                scCommand.Parameters.Add("@UserField5", SqlDbType.NVarChar).Value = strUserField5
                scCommand.Parameters.Add("@Include", SqlDbType.Bit).Value = blnInclude
                scCommand.Parameters.Add("@Existed", SqlDbType.Int).Value = intExisted
                scCommand.Parameters.Add("@SequenceNo", SqlDbType.Int).Value = intSequenceNo
                scCommand.Parameters.Add("@Alias", SqlDbType.NVarChar).Value = strAlias
                scCommand.Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = dblReorderPoint
                scCommand.Parameters.Add("@RestockLevel", SqlDbType.Float).Value = dblRestockLevel
                scCommand.Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                scCommand.Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
                scCommand.Parameters.Add("@ItemNotDiscountable", SqlDbType.Bit).Value = blnItemNotDiscountable

                'Run the sql command.
                scCommand.ExecuteNonQuery()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            ' An abort is rethrown unchanged so the wrapper below does not disguise it as a
            ' database error.
            Throw
        Catch ex As Exception
            ' Every other failure is wrapped, with the original kept as InnerException and its
            ' message prefixed by the method and table name.
            Throw New ApplicationException("clsDbDORREZO_Item.Update: Error updating record in table ""DORREZO_Item"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <exclude />
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer, ParamArray aspParams() As SqlClient.SqlParameter)
        ' Holds one "[Column] = @Column" clause per parameter, in the order given.
        Dim lstUpdates As New List(Of String)
        ' Bound to stTransaction for the same reason as the full transactional update. Only
        ' the columns named in aspParams change, and a rollback by the caller undoes them.
        Try
            'Build the list of columns to update.
            For Each spSqlParam As SqlClient.SqlParameter In aspParams
                ' This exception is caught by the handler below and rewrapped, so callers see
                ' it as the inner exception of the "Error updating record" message.
                If Not spSqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spSqlParam.ParameterName)
                End If
                ' The column name is taken from the parameter name, so each parameter must be
                ' named after an DORREZO_Item column with a leading '@'. For example "@Cost"
                ' becomes "[Cost] = @Cost".
                lstUpdates.Add("[" & spSqlParam.ParameterName.TrimStart("@"c) & "] = " & spSqlParam.ParameterName)
            Next
            ' Same shape as the overload without a transaction. With no parameters the SET
            ' list is empty, the statement is invalid, and the error is wrapped below.
            Dim strSQL As String = "UPDATE [DORREZO_Item] SET " & String.Join(", ", lstUpdates.ToArray) & " WHERE [ID] = @ID"

            'Create the database command.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                'Increase the timeout.
                scCommand.CommandTimeout = 15

                'Populate the parameters.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' ADO.NET rejects a parameter that another command's collection already holds,
                ' so every call needs its own parameter instances. aspParams should not
                ' include "@ID"; the row key always comes from intID.
                scCommand.Parameters.AddRange(aspParams)

                'Run the sql command.
                scCommand.ExecuteNonQuery()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            ' An abort is rethrown unchanged so the wrapper below does not disguise it as a
            ' database error.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDORREZO_Item.Update: Error updating record in table ""DORREZO_Item"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads a single record from the table.
    ''' </summary>
    ''' <returns>Returns the row, or nothing if none exists.</returns>
    Friend Shared Function GetDataRow() As clsDrDORREZO_Item
        ' This stays Nothing when the table is empty, which the caller receives as "no row".
        Dim drReturn As clsDrDORREZO_Item = Nothing

        ' This method opens its own connection from
        ' modDeclarations.Settings.RmsConnectionString rather than taking the caller's, so it
        ' runs outside any transaction the caller holds.
        Try
            'Build the SQL string.
            Const strSQL As String = "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] FROM [DORREZO_Item]"

            'Create the connection.
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                ' A failure to open, such as a bad connection string or an unreachable server,
                ' is wrapped below in the same way as a query failure.
                scConnection.Open()

                'Create the database command.
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    'Increate the timeout.
                    scCommand.CommandTimeout = 15

                    'Create an adapter to populate the data table.
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        'Execute the command.
                        Using dt As New clsDtDORREZO_Item
                            ' Fill loads every row of DORREZO_Item, though only one is kept. The
                            ' query has no WHERE or ORDER BY, so the "first" row is whichever
                            ' the server returns first.
                            sdaAdapter.Fill(dt)

                            'Get the first row.
                            If dt.Rows.Count > 0 Then
                                ' The cast holds only if clsDtDORREZO_Item creates rows of type
                                ' clsDrDORREZO_Item. Otherwise it throws InvalidCastException,
                                ' which is wrapped below.
                                drReturn = CType(dt.Rows(0), clsDrDORREZO_Item)
                            End If
                        End Using
                    End Using
                End Using

                scConnection.Close()
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            ' An abort is rethrown unchanged so the wrapper below does not disguise it as a
            ' read error.
            Throw
        Catch ex As Exception
            ' Every other failure is wrapped, with the original kept as InnerException and its
            ' message prefixed by the method and table name.
            Throw New ApplicationException("clsDbDORREZO_Item.GetDataRow: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
        End Try

        ' The result is Nothing when no row was read. Any failure has already been thrown, so
        ' this line is reached only after a successful read.
        Return drReturn
    End Function

End Class
