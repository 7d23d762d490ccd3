Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDORREZO_Item


#Region " INSERT "

    '''-------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Insert record to "DORREZO_Item" table. </summary>
    ''' <param name="scConnection">   Connection object. </param>
    ''' <param name="stTransaction">  Transaction object. </param>
    ''' <param name="intID">          ID. </param>
    ''' <param name="strItemLookupCode">  Item Lookup Code. </param>
    ''' <param name="strDescription">  Description. </param>
    ''' <param name="intDepartmentID">  Department ID. </param>
    ''' <param name="intCategoryID">  Category ID. </param>
    ''' <param name="strSubDescription1">  Sub Description 1. </param>
    ''' <param name="strSubDescription2">  Sub Description 2. </param>
    ''' <param name="strSubDescription3">  Sub Description 3. </param>
    ''' <param name="dblWeight">      Weight. </param>
    ''' <param name="strBinLocation">  Bin Location. </param>
    ''' <param name="strExtendedDescription">  Extended Description. </param>
    ''' <param name="strNotes">       Notes. Can be Nothing. </param>
    ''' <param name="decPrice">       Price. </param>
    ''' <param name="decPriceA">      Price A. </param>
    ''' <param name="decPriceB">      Price B. </param>
    ''' <param name="decPriceC">      Price C. </param>
    ''' <param name="decCost">        Cost. </param>
    ''' <param name="decReplacementCost">  Replacement Cost. </param>
    ''' <param name="intTaxID">       Tax ID. </param>
    ''' <param name="shtItemType">    Item Type. </param>
    ''' <param name="intSupplierID">  Supplier ID. </param>
    ''' <param name="decSupplierCost">  Supplier Cost. </param>
    ''' <param name="strReorderNumber">  Reorder Number. </param>
    ''' <param name="intMasterPackQuantity">  Master Pack Quantity. </param>
    ''' <param name="shtBarcodeFormat">  Barcode Format. </param>
    ''' <param name="strPictureName">  Picture Name. </param>
    ''' <param name="intTagAlongItem">  Tag Along Item. </param>
    ''' <param name="dblTagAlongQuantity">  Tag Along Quantity. </param>
    ''' <param name="intParentItem">  Parent Item. </param>
    ''' <param name="dblParentQuantity">  Parent Quantity. </param>
    ''' <param name="intItemClassID">  Item Class ID. </param>
    ''' <param name="strItemClassDetail1">  Item Class Detail 1. </param>
    ''' <param name="strItemClassDetail2">  Item Class Detail 2. </param>
    ''' <param name="strItemClassDetail3">  Item Class Detail 3. </param>
    ''' <param name="intAttributeID">  Attribute ID. </param>
    ''' <param name="strAttribute0">  Attribute 0. </param>
    ''' <param name="strAttribute1">  Attribute 1. </param>
    ''' <param name="strAttribute2">  Attribute 2. </param>
    ''' <param name="strAttribute3">  Attribute 3. </param>
    ''' <param name="intUserFieldID">  User Field ID. </param>
    ''' <param name="strUserField1">  User Field 1. </param>
    ''' <param name="strUserField2">  User Field 2. </param>
    ''' <param name="strUserField3">  User Field 3. </param>
    ''' <param name="strUserField4">  User Field 4. </param>
    ''' <param name="strUserField5">  User Field 5. </param>
    ''' <param name="blnInclude">     Include. </param>
    ''' <param name="intExisted">     Existed. </param>
    ''' <param name="intSequenceNo">  Sequence No. </param>
    ''' <param name="strAlias">       Alias. </param>
    ''' <param name="dblReorderPoint">  Reorder Point. </param>
    ''' <param name="dblRestockLevel">  Restock Level. </param>
    ''' <param name="blnInactive">    Inactive. </param>
    ''' <param name="dblTaxRate">     Tax Rate. </param>
    ''' <param name="blnItemNotDiscountable">  Item Not Discountable. </param>
    ''' <remarks>   
    '''   Call in a try/catch block. Does not close or dispose the connection or transaction if
    '''   error occurs.
    ''' </remarks>
    '''-------------------------------------------------------------------------------------------------
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal strItemLookupCode As String, ByVal strDescription As String, ByVal intDepartmentID As Integer, ByVal intCategoryID As Integer, ByVal strSubDescription1 As String, ByVal strSubDescription2 As String, ByVal strSubDescription3 As String, ByVal dblWeight As Double, ByVal strBinLocation As String, ByVal strExtendedDescription As String, ByVal strNotes As String, ByVal decPrice As Decimal, ByVal decPriceA As Decimal, ByVal decPriceB As Decimal, ByVal decPriceC As Decimal, ByVal decCost As Decimal, ByVal decReplacementCost As Decimal, ByVal intTaxID As Integer, ByVal shtItemType As Short, ByVal intSupplierID As Integer, ByVal decSupplierCost As Decimal, ByVal strReorderNumber As String, ByVal intMasterPackQuantity As Integer, ByVal shtBarcodeFormat As Short, ByVal strPictureName As String, ByVal intTagAlongItem As Integer, ByVal dblTagAlongQuantity As Double, ByVal intParentItem As Integer, ByVal dblParentQuantity As Double, ByVal intItemClassID As Integer, ByVal strItemClassDetail1 As String, ByVal strItemClassDetail2 As String, ByVal strItemClassDetail3 As String, ByVal intAttributeID As Integer, ByVal strAttribute0 As String, ByVal strAttribute1 As String, ByVal strAttribute2 As String, ByVal strAttribute3 As String, ByVal intUserFieldID As Integer, ByVal strUserField1 As String, ByVal strUserField2 As String, ByVal strUserField3 As String, ByVal strUserField4 As String, ByVal strUserField5 As String, ByVal blnInclude As Boolean, ByVal intExisted As Integer, ByVal intSequenceNo As Integer, ByVal strAlias As String, ByVal dblReorderPoint As Double, ByVal dblRestockLevel As Double, ByVal blnInactive As Boolean, ByVal dblTaxRate As Double, ByVal blnItemNotDiscountable As Boolean)

        Dim strSQL As String


        ' Every failure except a thread abort leaves this method as an ApplicationException naming
        ' the table.
        Try

            '*** Command Text ***

            strSQL = "INSERT INTO [DORREZO_Item] " & _
                "(" & _
                "[ID], " & _
                "[ItemLookupCode], " & _
                "[Description], " & _
                "[DepartmentID], " & _
                "[CategoryID], " & _
                "[SubDescription1], " & _
                "[SubDescription2], " & _
                "[SubDescription3], " & _
                "[Weight], " & _
                "[BinLocation], " & _
                "[ExtendedDescription], " & _
                "[Notes], " & _
                "[Price], " & _
                "[PriceA], " & _
                "[PriceB], " & _
                "[PriceC], " & _
                "[Cost], " & _
                "[ReplacementCost], " & _
                "[TaxID], " & _
                "[ItemType], " & _
                "[SupplierID], " & _
                "[SupplierCost], " & _
                "[ReorderNumber], " & _
                "[MasterPackQuantity], " & _
                "[BarcodeFormat], " & _
                "[PictureName], " & _
                "[TagAlongItem], " & _
                "[TagAlongQuantity], " & _
                "[ParentItem], " & _
                "[ParentQuantity], " & _
                "[ItemClassID], " & _
                "[ItemClassDetail1], " & _
                "[ItemClassDetail2], " & _
                "[ItemClassDetail3], " & _
                "[AttributeID], " & _
                "[Attribute0], " & _
                "[Attribute1], " & _
                "[Attribute2], " & _
                "[Attribute3], " & _
                "[UserFieldID], " & _
                "[UserField1], " & _
                "[UserField2], " & _
                "[UserField3], " & _
                "[UserField4], " & _
                "[UserField5], " & _
                "[Include], " & _
                "[Existed], " & _
                "[SequenceNo], " & _
                "[Alias], " & _
                "[ReorderPoint], " & _
                "[RestockLevel], " & _
                "[Inactive], " & _
                "[TaxRate], " & _
                "[ItemNotDiscountable]" & _
                ") VALUES (" & _
                "@ID, " & _
                "@ItemLookupCode, " & _
                "@Description, " & _
                "@DepartmentID, " & _
                "@CategoryID, " & _
                "@SubDescription1, " & _
                "@SubDescription2, " & _
                "@SubDescription3, " & _
                "@Weight, " & _
                "@BinLocation, " & _
                "@ExtendedDescription, " & _
                "@Notes, " & _
                "@Price, " & _
                "@PriceA, " & _
                "@PriceB, " & _
                "@PriceC, " & _
                "@Cost, " & _
                "@ReplacementCost, " & _
                "@TaxID, " & _
                "@ItemType, " & _
                "@SupplierID, " & _
                "@SupplierCost, " & _
                "@ReorderNumber, " & _
                "@MasterPackQuantity, " & _
                "@BarcodeFormat, " & _
                "@PictureName, " & _
                "@TagAlongItem, " & _
                "@TagAlongQuantity, " & _
                "@ParentItem, " & _
                "@ParentQuantity, " & _
                "@ItemClassID, " & _
                "@ItemClassDetail1, " & _
                "@ItemClassDetail2, " & _
                "@ItemClassDetail3, " & _
                "@AttributeID, " & _
                "@Attribute0, " & _
                "@Attribute1, " & _
                "@Attribute2, " & _
                "@Attribute3, " & _
                "@UserFieldID, " & _
                "@UserField1, " & _
                "@UserField2, " & _
                "@UserField3, " & _
                "@UserField4, " & _
                "@UserField5, " & _
                "@Include, " & _
                "@Existed, " & _
                "@SequenceNo, " & _
                "@Alias, " & _
                "@ReorderPoint, " & _
                "@RestockLevel, " & _
                "@Inactive, " & _
                "@TaxRate, " & _
                "@ItemNotDiscountable" & _
                ")"

            '*** Command ***

            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' The command is enlisted in the caller's transaction. SqlClient rejects a command
                ' on a connection that has a pending local transaction unless the command carries
                ' that transaction. The row therefore becomes permanent only when the caller
                ' commits.
                With scCommand

                    ' The limit is 15 seconds. An insert that waits longer, for example on a lock,
                    ' is cancelled and reported through the general Catch.
                    .CommandTimeout = 15

                    '*** Parameters ***

                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' NVarChar parameters are given no size, so SqlClient sizes each one from its
                    ' value. Length limits are enforced only by the column, and an overlong value
                    ' fails at execution.
                    .Parameters.Add("@ItemLookupCode", SqlDbType.NVarChar).Value = strItemLookupCode
                    .Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    .Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                    .Parameters.Add("@CategoryID", SqlDbType.Int).Value = intCategoryID
                    .Parameters.Add("@SubDescription1", SqlDbType.NVarChar).Value = strSubDescription1
                    .Parameters.Add("@SubDescription2", SqlDbType.NVarChar).Value = strSubDescription2
                    .Parameters.Add("@SubDescription3", SqlDbType.NVarChar).Value = strSubDescription3
                    ' Double goes to SQL float, which is also an 8-byte floating type, so the
                    ' value is passed without narrowing.
                    .Parameters.Add("@Weight", SqlDbType.Float).Value = dblWeight
                    .Parameters.Add("@BinLocation", SqlDbType.NVarChar).Value = strBinLocation
                    .Parameters.Add("@ExtendedDescription", SqlDbType.NVarChar).Value = strExtendedDescription
                    ' Only Notes is mapped to DBNull when Nothing, so only Notes can be stored as
                    ' NULL. A Nothing value on any other string parameter is treated as not
                    ' supplied, and the command fails.
                    If strNotes Is Nothing Then
                        .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                    End If
                    ' SQL money holds four decimal places, so digits beyond the fourth in a
                    ' Decimal do not survive the round trip. A Decimal outside the money range
                    ' fails the command.
                    .Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                    .Parameters.Add("@PriceA", SqlDbType.Money).Value = decPriceA
                    .Parameters.Add("@PriceB", SqlDbType.Money).Value = decPriceB
                    .Parameters.Add("@PriceC", SqlDbType.Money).Value = decPriceC
                    .Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                    .Parameters.Add("@ReplacementCost", SqlDbType.Money).Value = decReplacementCost
                    .Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                    ' SmallInt matches the 16-bit Short argument, so any value the Short can hold
                    ' fits.
                    .Parameters.Add("@ItemType", SqlDbType.SmallInt).Value = shtItemType
                    .Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                    .Parameters.Add("@SupplierCost", SqlDbType.Money).Value = decSupplierCost
                    .Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = strReorderNumber
                    .Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = intMasterPackQuantity
                    .Parameters.Add("@BarcodeFormat", SqlDbType.SmallInt).Value = shtBarcodeFormat
                    .Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = strPictureName
                    .Parameters.Add("@TagAlongItem", SqlDbType.Int).Value = intTagAlongItem
                    .Parameters.Add("@TagAlongQuantity", SqlDbType.Float).Value = dblTagAlongQuantity
                    .Parameters.Add("@ParentItem", SqlDbType.Int).Value = intParentItem
                    .Parameters.Add("@ParentQuantity", SqlDbType.Float).Value = dblParentQuantity
                    .Parameters.Add("@ItemClassID", SqlDbType.Int).Value = intItemClassID
                    .Parameters.Add("@ItemClassDetail1", SqlDbType.NVarChar).Value = strItemClassDetail1
                    .Parameters.Add("@ItemClassDetail2", SqlDbType.NVarChar).Value = strItemClassDetail2
                    .Parameters.Add("@ItemClassDetail3", SqlDbType.NVarChar).Value = strItemClassDetail3
                    .Parameters.Add("@AttributeID", SqlDbType.Int).Value = intAttributeID
                    .Parameters.Add("@Attribute0", SqlDbType.NVarChar).Value = strAttribute0
                    .Parameters.Add("@Attribute1", SqlDbType.NVarChar).Value = strAttribute1
                    .Parameters.Add("@Attribute2", SqlDbType.NVarChar).Value = strAttribute2
                    .Parameters.Add("@Attribute3", SqlDbType.NVarChar).Value = strAttribute3
                    .Parameters.Add("@UserFieldID", SqlDbType.Int).Value = intUserFieldID
                    .Parameters.Add("@UserField1", SqlDbType.NVarChar).Value = strUserField1
                    .Parameters.Add("@UserField2", SqlDbType.NVarChar).Value = strUserField2
                    .Parameters.Add("@UserField3", SqlDbType.NVarChar).Value = strUserField3
                    .Parameters.Add("@UserField4", SqlDbType.NVarChar).Value = strUserField4
                    .Parameters.Add("@UserField5", SqlDbType.NVarChar).Value = strUserField5
                    ' Boolean goes to bit: True is stored as 1 and False as 0.
                    .Parameters.Add("@Include", SqlDbType.Bit).Value = blnInclude
                    .Parameters.Add("@Existed", SqlDbType.Int).Value = intExisted
                    .Parameters.Add("@SequenceNo", SqlDbType.Int).Value = intSequenceNo
                    .Parameters.Add("@Alias", SqlDbType.NVarChar).Value = strAlias
                    .Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = dblReorderPoint
                    .Parameters.Add("@RestockLevel", SqlDbType.Float).Value = dblRestockLevel
                    .Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                    .Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
                    .Parameters.Add("@ItemNotDiscountable", SqlDbType.Bit).Value = blnItemNotDiscountable

                    '*** Execute ***

                    .ExecuteNonQuery()

                End With

            End Using


        Catch Ex As System.Threading.ThreadAbortException

            ' This Catch must stay ahead of the general one, because VB uses the first matching
            ' clause. Rethrowing keeps the abort's own type instead of wrapping it in an
            ' ApplicationException. The runtime re-raises the abort at the end of any Catch in any
            ' case.
            Throw

        Catch Ex As Exception

            ' Nothing is rolled back here. The caller owns the connection and the transaction and
            ' must roll back or commit them. The original exception is kept as InnerException, so
            ' SqlException details such as a duplicate-key error stay available.
            Throw New ApplicationException("clsDbDORREZO_Item.Insert: Error inserting record to table ""DORREZO_Item"": " & Ex.Message, Ex)

        End Try

    End Sub

#End Region

#Region " UPDATE "

    '''-------------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Update record in "DORREZO_Item" table. </summary>
    ''' <param name="intID">          ID. </param>
    ''' <param name="strItemLookupCode">  Item Lookup Code. </param>
    ''' <param name="strDescription">  Description. </param>
    ''' <param name="intDepartmentID">  Department ID. </param>
    ''' <param name="intCategoryID">  Category ID. </param>
    ''' <param name="strSubDescription1">  Sub Description 1. </param>
    ''' <param name="strSubDescription2">  Sub Description 2. </param>
    ''' <param name="strSubDescription3">  Sub Description 3. </param>
    ''' <param name="dblWeight">      Weight. </param>
    ''' <param name="strBinLocation">  Bin Location. </param>
    ''' <param name="strExtendedDescription">  Extended Description. </param>
    ''' <param name="strNotes">       Notes. Can be Nothing. </param>
    ''' <param name="decPrice">       Price. </param>
    ''' <param name="decPriceA">      Price A. </param>
    ''' <param name="decPriceB">      Price B. </param>
    ''' <param name="decPriceC">      Price C. </param>
    ''' <param name="decCost">        Cost. </param>
    ''' <param name="decReplacementCost">  Replacement Cost. </param>
    ''' <param name="intTaxID">       Tax ID. </param>
    ''' <param name="shtItemType">    Item Type. </param>
    ''' <param name="intSupplierID">  Supplier ID. </param>
    ''' <param name="decSupplierCost">  Supplier Cost. </param>
    ''' <param name="strReorderNumber">  Reorder Number. </param>
    ''' <param name="intMasterPackQuantity">  Master Pack Quantity. </param>
    ''' <param name="shtBarcodeFormat">  Barcode Format. </param>
    ''' <param name="strPictureName">  Picture Name. </param>
    ''' <param name="intTagAlongItem">  Tag Along Item. </param>
    ''' <param name="dblTagAlongQuantity">  Tag Along Quantity. </param>
    ''' <param name="intParentItem">  Parent Item. </param>
    ''' <param name="dblParentQuantity">  Parent Quantity. </param>
    ''' <param name="intItemClassID">  Item Class ID. </param>
    ''' <param name="strItemClassDetail1">  Item Class Detail 1. </param>
    ''' <param name="strItemClassDetail2">  Item Class Detail 2. </param>
    ''' <param name="strItemClassDetail3">  Item Class Detail 3. </param>
    ''' <param name="intAttributeID">  Attribute ID. </param>
    ''' <param name="strAttribute0">  Attribute 0. </param>
    ''' <param name="strAttribute1">  Attribute 1. </param>
    ''' <param name="strAttribute2">  Attribute 2. </param>
    ''' <param name="strAttribute3">  Attribute 3. </param>
    ''' <param name="intUserFieldID">  User Field ID. </param>
    ''' <param name="strUserField1">  User Field 1. </param>
    ''' <param name="strUserField2">  User Field 2. </param>
    ''' <param name="strUserField3">  User Field 3. </param>
    ''' <param name="strUserField4">  User Field 4. </param>
    ''' <param name="strUserField5">  User Field 5. </param>
    ''' <param name="blnInclude">     Include. </param>
    ''' <param name="intExisted">     Existed. </param>
    ''' <param name="intSequenceNo">  Sequence No. </param>
    ''' <param name="strAlias">       Alias. </param>
    ''' <param name="dblReorderPoint">  Reorder Point. </param>
    ''' <param name="dblRestockLevel">  Restock Level. </param>
    ''' <param name="blnInactive">    Inactive. </param>
    ''' <param name="dblTaxRate">     Tax Rate. </param>
    ''' <param name="blnItemNotDiscountable">  Item Not Discountable. </param>
    ''' <remarks>   
    '''   Call in a try/catch block.
    ''' </remarks>
    '''-------------------------------------------------------------------------------------------------
    Friend Shared Sub Update(ByVal intID As Integer, ByVal strItemLookupCode As String, ByVal strDescription As String, ByVal intDepartmentID As Integer, ByVal intCategoryID As Integer, ByVal strSubDescription1 As String, ByVal strSubDescription2 As String, ByVal strSubDescription3 As String, ByVal dblWeight As Double, ByVal strBinLocation As String, ByVal strExtendedDescription As String, ByVal strNotes As String, ByVal decPrice As Decimal, ByVal decPriceA As Decimal, ByVal decPriceB As Decimal, ByVal decPriceC As Decimal, ByVal decCost As Decimal, ByVal decReplacementCost As Decimal, ByVal intTaxID As Integer, ByVal shtItemType As Short, ByVal intSupplierID As Integer, ByVal decSupplierCost As Decimal, ByVal strReorderNumber As String, ByVal intMasterPackQuantity As Integer, ByVal shtBarcodeFormat As Short, ByVal strPictureName As String, ByVal intTagAlongItem As Integer, ByVal dblTagAlongQuantity As Double, ByVal intParentItem As Integer, ByVal dblParentQuantity As Double, ByVal intItemClassID As Integer, ByVal strItemClassDetail1 As String, ByVal strItemClassDetail2 As String, ByVal strItemClassDetail3 As String, ByVal intAttributeID As Integer, ByVal strAttribute0 As String, ByVal strAttribute1 As String, ByVal strAttribute2 As String, ByVal strAttribute3 As String, ByVal intUserFieldID As Integer, ByVal strUserField1 As String, ByVal strUserField2 As String, ByVal strUserField3 As String, ByVal strUserField4 As String, ByVal strUserField5 As String, ByVal blnInclude As Boolean, ByVal intExisted As Integer, ByVal intSequenceNo As Integer, ByVal strAlias As String, ByVal dblReorderPoint As Double, ByVal dblRestockLevel As Double, ByVal blnInactive As Boolean, ByVal dblTaxRate As Double, ByVal blnItemNotDiscountable As Boolean)

        Dim strSQL As String

        ' Every failure except a thread abort leaves as an ApplicationException. The connection is
        ' still disposed, because the Using blocks unwind first.
        Try

            '*** Command Text ***

            strSQL = "UPDATE [DORREZO_Item] SET " & _
                    "[ItemLookupCode] = @ItemLookupCode, " & _
                    "[Description] = @Description, " & _
                    "[DepartmentID] = @DepartmentID, " & _
                    "[CategoryID] = @CategoryID, " & _
                    "[SubDescription1] = @SubDescription1, " & _
                    "[SubDescription2] = @SubDescription2, " & _
                    "[SubDescription3] = @SubDescription3, " & _
                    "[Weight] = @Weight, " & _
                    "[BinLocation] = @BinLocation, " & _
                    "[ExtendedDescription] = @ExtendedDescription, " & _
                    "[Notes] = @Notes, " & _
                    "[Price] = @Price, " & _
                    "[PriceA] = @PriceA, " & _
                    "[PriceB] = @PriceB, " & _
                    "[PriceC] = @PriceC, " & _
                    "[Cost] = @Cost, " & _
                    "[ReplacementCost] = @ReplacementCost, " & _
                    "[TaxID] = @TaxID, " & _
                    "[ItemType] = @ItemType, " & _
                    "[SupplierID] = @SupplierID, " & _
                    "[SupplierCost] = @SupplierCost, " & _
                    "[ReorderNumber] = @ReorderNumber, " & _
                    "[MasterPackQuantity] = @MasterPackQuantity, " & _
                    "[BarcodeFormat] = @BarcodeFormat, " & _
                    "[PictureName] = @PictureName, " & _
                    "[TagAlongItem] = @TagAlongItem, " & _
                    "[TagAlongQuantity] = @TagAlongQuantity, " & _
                    "[ParentItem] = @ParentItem, " & _
                    "[ParentQuantity] = @ParentQuantity, " & _
                    "[ItemClassID] = @ItemClassID, " & _
                    "[ItemClassDetail1] = @ItemClassDetail1, " & _
                    "[ItemClassDetail2] = @ItemClassDetail2, " & _
                    "[ItemClassDetail3] = @ItemClassDetail3, " & _
                    "[AttributeID] = @AttributeID, " & _
                    "[Attribute0] = @Attribute0, " & _
                    "[Attribute1] = @Attribute1, " & _
                    "[Attribute2] = @Attribute2, " & _
                    "[Attribute3] = @Attribute3, " & _
                    "[UserFieldID] = @UserFieldID, " & _
                    "[UserField1] = @UserField1, " & _
                    "[UserField2] = @UserField2, " & _
                    "[UserField3] = @UserField3, " & _
                    "[UserField4] = @UserField4, " & _
                    "[UserField5] = @UserField5, " & _
                    "[Include] = @Include, " & _
                    "[Existed] = @Existed, " & _
                    "[SequenceNo] = @SequenceNo, " & _
                    "[Alias] = @Alias, " & _
                    "[ReorderPoint] = @ReorderPoint, " & _
                    "[RestockLevel] = @RestockLevel, " & _
                    "[Inactive] = @Inactive, " & _
                    "[TaxRate] = @TaxRate, " & _
                    "[ItemNotDiscountable] = @ItemNotDiscountable " & _
                    "WHERE [ID] = @ID"

            '*** Database Objects ***

            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' This opens a separate connection from the settings string and uses no
                ' transaction. The update commits on its own, even if a caller's transaction on
                ' another connection later rolls back. If that transaction holds locks on the same
                ' row, this command can wait until the 15-second timeout.
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)

                    With scCommand

                        ' Same 15-second limit as Insert. A timeout surfaces as a wrapped
                        ' SqlException.
                        .CommandTimeout = 15

                        '*** Parameters ***

                        .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                        ' No row with this ID is not an error. ExecuteNonQuery then affects zero
                        ' rows, and its count is not checked, so a missing row goes unreported.
                        .Parameters.Add("@ItemLookupCode", SqlDbType.NVarChar).Value = strItemLookupCode
                        .Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                        .Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                        .Parameters.Add("@CategoryID", SqlDbType.Int).Value = intCategoryID
                        .Parameters.Add("@SubDescription1", SqlDbType.NVarChar).Value = strSubDescription1
                        .Parameters.Add("@SubDescription2", SqlDbType.NVarChar).Value = strSubDescription2
                        .Parameters.Add("@SubDescription3", SqlDbType.NVarChar).Value = strSubDescription3
                        .Parameters.Add("@Weight", SqlDbType.Float).Value = dblWeight
                        .Parameters.Add("@BinLocation", SqlDbType.NVarChar).Value = strBinLocation
                        .Parameters.Add("@ExtendedDescription", SqlDbType.NVarChar).Value = strExtendedDescription
                        ' Same Nothing-to-DBNull rule as in Insert. Notes is the only string
                        ' parameter allowed to be Nothing.
                        If strNotes Is Nothing Then
                            .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
                        Else
                            .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                        End If
                        ' Same money mapping as in Insert: four decimal places are kept, and
                        ' values outside the money range fail.
                        .Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                        .Parameters.Add("@PriceA", SqlDbType.Money).Value = decPriceA
                        .Parameters.Add("@PriceB", SqlDbType.Money).Value = decPriceB
                        .Parameters.Add("@PriceC", SqlDbType.Money).Value = decPriceC
                        .Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                        .Parameters.Add("@ReplacementCost", SqlDbType.Money).Value = decReplacementCost
                        .Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                        .Parameters.Add("@ItemType", SqlDbType.SmallInt).Value = shtItemType
                        .Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                        .Parameters.Add("@SupplierCost", SqlDbType.Money).Value = decSupplierCost
                        .Parameters.Add("@ReorderNumber", SqlDbType.NVarChar).Value = strReorderNumber
                        .Parameters.Add("@MasterPackQuantity", SqlDbType.Int).Value = intMasterPackQuantity
                        .Parameters.Add("@BarcodeFormat", SqlDbType.SmallInt).Value = shtBarcodeFormat
                        .Parameters.Add("@PictureName", SqlDbType.NVarChar).Value = strPictureName
                        .Parameters.Add("@TagAlongItem", SqlDbType.Int).Value = intTagAlongItem
                        .Parameters.Add("@TagAlongQuantity", SqlDbType.Float).Value = dblTagAlongQuantity
                        .Parameters.Add("@ParentItem", SqlDbType.Int).Value = intParentItem
                        .Parameters.Add("@ParentQuantity", SqlDbType.Float).Value = dblParentQuantity
                        .Parameters.Add("@ItemClassID", SqlDbType.Int).Value = intItemClassID
                        .Parameters.Add("@ItemClassDetail1", SqlDbType.NVarChar).Value = strItemClassDetail1
                        .Parameters.Add("@ItemClassDetail2", SqlDbType.NVarChar).Value = strItemClassDetail2
                        .Parameters.Add("@ItemClassDetail3", SqlDbType.NVarChar).Value = strItemClassDetail3
                        .Parameters.Add("@AttributeID", SqlDbType.Int).Value = intAttributeID
                        .Parameters.Add("@Attribute0", SqlDbType.NVarChar).Value = strAttribute0
                        .Parameters.Add("@Attribute1", SqlDbType.NVarChar).Value = strAttribute1
                        .Parameters.Add("@Attribute2", SqlDbType.NVarChar).Value = strAttribute2
                        .Parameters.Add("@Attribute3", SqlDbType.NVarChar).Value = strAttribute3
                        .Parameters.Add("@UserFieldID", SqlDbType.Int).Value = intUserFieldID
                        .Parameters.Add("@UserField1", SqlDbType.NVarChar).Value = strUserField1
                        .Parameters.Add("@UserField2", SqlDbType.NVarChar).Value = strUserField2
                        .Parameters.Add("@UserField3", SqlDbType.NVarChar).Value = strUserField3
                        .Parameters.Add("@UserField4", SqlDbType.NVarChar).Value = strUserField4
                        .Parameters.Add("@UserField5", SqlDbType.NVarChar).Value = strUserField5
                        .Parameters.Add("@Include", SqlDbType.Bit).Value = blnInclude
                        .Parameters.Add("@Existed", SqlDbType.Int).Value = intExisted
                        .Parameters.Add("@SequenceNo", SqlDbType.Int).Value = intSequenceNo
                        .Parameters.Add("@Alias", SqlDbType.NVarChar).Value = strAlias
                        .Parameters.Add("@ReorderPoint", SqlDbType.Float).Value = dblReorderPoint
                        .Parameters.Add("@RestockLevel", SqlDbType.Float).Value = dblRestockLevel
                        .Parameters.Add("@Inactive", SqlDbType.Bit).Value = blnInactive
                        .Parameters.Add("@TaxRate", SqlDbType.Float).Value = dblTaxRate
                        .Parameters.Add("@ItemNotDiscountable", SqlDbType.Bit).Value = blnItemNotDiscountable

                        '*** Execute ***

                        .ExecuteNonQuery()

                    End With

                End Using

                ' End Using also closes the connection when an exception skips this line.
                scConnection.Close()

            End Using

        Catch Ex As System.Threading.ThreadAbortException

            ' Kept ahead of the general Catch so the abort is rethrown unwrapped.
            Throw

        Catch Ex As Exception

            ' Same message format as Insert, so the table and method can be read from the log. The
            ' original exception is kept as InnerException.
            Throw New ApplicationException("clsDbDORREZO_Item.Update: Error updating record in table ""DORREZO_Item"": " & Ex.Message, Ex)

        End Try

    End Sub

    ''' <summary>   Update record in "DORREZO_Item" table. </summary>
    ''' <param name="intID">          ID. </param>
    ''' <param name="aspParams">   Parameters of the fields to update. Names must start with '@'. </param>
    ''' <remarks>   
    '''   Call in a try/catch block.
    ''' </remarks>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        ' Holds one "[Column] = @Column" fragment per parameter. If no parameters are passed, the
        ' SET list is empty and the statement fails with a syntax error at execution, reported as
        ' an ApplicationException. Naming the same column twice, or passing a parameter called
        ' "@ID" (which clashes with the key bound below), also fails at execution.
        Dim aList As New List(Of String)
        Dim strSQL As String

        ' Validation errors and SQL errors are both reported through the same wrapping Catch.
        Try

            '*** Field Updates ***

            For Each sp As SqlParameter In aspParams

                ' This exception is raised inside the Try, so the last Catch wraps it. Callers
                ' receive "clsDbDORREZO_Item.Update: Error updating record ..." with this text
                ' appended.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If

                ' The column name is the parameter name with every leading '@' removed, so
                ' "@Price" becomes "[Price] = @Price". The name is placed in the SQL text as it
                ' is, so it must be an actual DORREZO_Item column. A name that matches no column fails
                ' only at ExecuteNonQuery.
                aList.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)

            Next

            '*** Command Text ***

            strSQL = "UPDATE [DORREZO_Item] SET " & String.Join(", ", aList.ToArray) & " WHERE [ID] = @ID"

            '*** Database Objects ***

            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Separate connection with no transaction, as in the other Update. The change
                ' commits at once and is not tied to any caller's transaction.
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)

                    With scCommand

                        ' Same 15-second limit as the other commands.
                        .CommandTimeout = 15

                        '*** Parameters ***

                        .Parameters.Add("@ID", SqlDbType.Int).Value = intID

                        ' Each SqlParameter can belong to only one parameter collection, and the
                        ' collection keeps it after the command is disposed. Reusing the same
                        ' parameter objects in a later call raises an ArgumentException, which the
                        ' last Catch wraps. Callers must build new parameters for every call.
                        .Parameters.AddRange(aspParams)

                        '*** Execute ***

                        .ExecuteNonQuery()

                    End With

                End Using

                ' End Using also closes the connection when an exception skips this line.
                scConnection.Close()

            End Using

        Catch Ex As System.Threading.ThreadAbortException

            ' Kept ahead of the general Catch so the abort is rethrown unwrapped.
            Throw

        Catch Ex As Exception

            ' The message is identical to the other Update overload, so the log text alone does
            ' not show which overload failed.
            Throw New ApplicationException("clsDbDORREZO_Item.Update: Error updating record in table ""DORREZO_Item"": " & Ex.Message, Ex)

        End Try

    End Sub

#End Region

End Class
