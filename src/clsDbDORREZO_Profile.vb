' Writes new rows to the DORREZO_Profile table through four shared Insert overloads, each building
' one parameterized INSERT over the same profile columns. Two overloads open their own connection
' from Settings.RmsConnectionString and close it before returning. The other two run on an
' SqlConnection the caller has already opened and leave it open. The auto-numbered variants follow
' the INSERT with SELECT @@Identity on the same connection to hand back the new ID, while the
' explicit-ID variants write the caller's value into the ID column and return nothing. Every error
' except a thread abort reaches the caller as an ApplicationException wrapping the original
' exception.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDORREZO_Profile

#Region " Insert Methods "

    ''' <summary>
    ''' Adds one DORREZO_Profile row on a new connection built from Settings.RmsConnectionString and
    ''' returns the database-assigned ID. The connection is opened and disposed here, so the insert
    ''' and the identity read share one session. All four Insert overloads write the same 29 profile
    ''' fields and differ only in who owns the connection and who picks the ID.
    ''' </summary>
    Friend Shared Function Insert( _
     ByVal strCode As String, _
     ByVal strDescription As String, _
     ByVal blnSeqNoInMatrix As Boolean, _
     ByVal blnUseAttributes As Boolean, _
     ByVal blnUserFields As Boolean, _
     ByVal shtCreateMode As Short, _
     ByVal shtCreateQty As Short, _
     ByVal intMatrixTitleID1 As Integer, _
     ByVal intMatrixTitleID2 As Integer, _
     ByVal intMatrixTitleID3 As Integer, _
     ByVal strItemLookupCodeMask As String, _
     ByVal strDescriptionMask As String, _
     ByVal strExtendedDescriptionMask As String, _
     ByVal strBinLocationMask As String, _
     ByVal strSubDescription1Mask As String, _
     ByVal strSubDescription2Mask As String, _
     ByVal strSubDescription3Mask As String, _
     ByVal strLinkedLookupCodeMask As String, _
     ByVal strLinkedDescriptionMask As String, _
     ByVal strFormulaOrder As String, _
     ByVal strCostFormula As String, _
     ByVal strReplacementCostFormula As String, _
     ByVal strPriceFormula As String, _
     ByVal strPriceAFormula As String, _
     ByVal strPriceBFormula As String, _
     ByVal strPriceCFormula As String, _
     ByVal intItemTaxID As Integer, _
     ByVal shtItemBarcodeFormat As Short, _
     ByVal dblSupplierTaxRate As Double) As Integer

        ' The column list and the VALUES list must stay in the same order, name for name, because
        ' the server pairs them by position. The placeholders are bound by name below, so the
        ' order of the Parameters.Add calls does not matter. ID is left out, so the server numbers
        ' the row itself.
        Const strSQL As String = "INSERT INTO [DORREZO_Profile] ([Code], [Description], [SeqNoInMatrix], [UseAttributes], " & _
         "[UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], " & _
         "[ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], " & _
         "[SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], " & _
         "[CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], " & _
         "[ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate]) " & _
         "VALUES (@Code, @Description, @SeqNoInMatrix, @UseAttributes, " & _
         "@UserFields, @CreateMode, @CreateQty, @MatrixTitleID1, @MatrixTitleID2, @MatrixTitleID3, " & _
         "@ItemLookupCodeMask, @DescriptionMask, @ExtendedDescriptionMask, @BinLocationMask, " & _
         "@SubDescription1Mask, @SubDescription2Mask, @SubDescription3Mask, @LinkedLookupCodeMask, @LinkedDescriptionMask, @FormulaOrder, " & _
         "@CostFormula, @ReplacementCostFormula, @PriceFormula, @PriceAFormula, @PriceBFormula, @PriceCFormula, " & _
         "@ItemTaxID, @ItemBarcodeFormat, @SupplierTaxRate)"

        ' The whole database exchange sits in one Try, so an error from opening the connection,
        ' binding, executing or reading the new ID surfaces through the same wrapped exception.
        Try

            ' The Using block disposes the connection on every exit path, including when
            ' ExecuteNonQuery or ExecuteScalar throws, so a failed insert does not leave a
            ' connection checked out of the pool.
            Using cnRMS As New SqlConnection(Settings.RmsConnectionString)

                ' The connection must be open before either command runs. Both commands reuse this
                ' open connection, which keeps the later @@Identity read in the same session as
                ' the insert.
                cnRMS.Open()

                ' The command is created only after Open, and disposing it at End Using frees it
                ' before the identity query is built on the same connection.
                Using cmdInsert As New SqlCommand(strSQL, cnRMS)

                    ' This allows fifteen seconds per command, half the SqlCommand default of 30.
                    ' A slow server raises a timeout SqlException that the catch below wraps.
                    cmdInsert.CommandTimeout = 15

                    ' NVarChar parameters are added without a size, so SqlClient sizes each one
                    ' from the length of its value. A String argument that is Nothing leaves Value
                    ' as a null reference, which SqlClient treats as a parameter that was not
                    ' supplied, so the INSERT fails instead of storing NULL.
                    cmdInsert.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                    cmdInsert.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    ' Boolean flags go in as bit values, so True stores 1 and False stores 0.
                    cmdInsert.Parameters.Add("@SeqNoInMatrix", SqlDbType.Bit).Value = blnSeqNoInMatrix
                    cmdInsert.Parameters.Add("@UseAttributes", SqlDbType.Bit).Value = blnUseAttributes
                    cmdInsert.Parameters.Add("@UserFields", SqlDbType.Bit).Value = blnUserFields
                    ' SmallInt matches Short, so any Short value from -32768 to 32767 fits without
                    ' conversion.
                    cmdInsert.Parameters.Add("@CreateMode", SqlDbType.SmallInt).Value = shtCreateMode
                    cmdInsert.Parameters.Add("@CreateQty", SqlDbType.SmallInt).Value = shtCreateQty
                    cmdInsert.Parameters.Add("@MatrixTitleID1", SqlDbType.Int).Value = intMatrixTitleID1
                    cmdInsert.Parameters.Add("@MatrixTitleID2", SqlDbType.Int).Value = intMatrixTitleID2
                    cmdInsert.Parameters.Add("@MatrixTitleID3", SqlDbType.Int).Value = intMatrixTitleID3
                    cmdInsert.Parameters.Add("@ItemLookupCodeMask", SqlDbType.NVarChar).Value = strItemLookupCodeMask
                    cmdInsert.Parameters.Add("@DescriptionMask", SqlDbType.NVarChar).Value = strDescriptionMask
                    cmdInsert.Parameters.Add("@ExtendedDescriptionMask", SqlDbType.NVarChar).Value = strExtendedDescriptionMask
                    cmdInsert.Parameters.Add("@BinLocationMask", SqlDbType.NVarChar).Value = strBinLocationMask
                    cmdInsert.Parameters.Add("@SubDescription1Mask", SqlDbType.NVarChar).Value = strSubDescription1Mask
                    cmdInsert.Parameters.Add("@SubDescription2Mask", SqlDbType.NVarChar).Value = strSubDescription2Mask
                    cmdInsert.Parameters.Add("@SubDescription3Mask", SqlDbType.NVarChar).Value = strSubDescription3Mask
                    cmdInsert.Parameters.Add("@LinkedLookupCodeMask", SqlDbType.NVarChar).Value = strLinkedLookupCodeMask
                    cmdInsert.Parameters.Add("@LinkedDescriptionMask", SqlDbType.NVarChar).Value = strLinkedDescriptionMask
                    ' The formula and mask texts are stored exactly as given; nothing in this
                    ' class parses or checks them before the insert.
                    cmdInsert.Parameters.Add("@FormulaOrder", SqlDbType.NVarChar).Value = strFormulaOrder
                    cmdInsert.Parameters.Add("@CostFormula", SqlDbType.NVarChar).Value = strCostFormula
                    cmdInsert.Parameters.Add("@ReplacementCostFormula", SqlDbType.NVarChar).Value = strReplacementCostFormula
                    cmdInsert.Parameters.Add("@PriceFormula", SqlDbType.NVarChar).Value = strPriceFormula
                    cmdInsert.Parameters.Add("@PriceAFormula", SqlDbType.NVarChar).Value = strPriceAFormula
                    cmdInsert.Parameters.Add("@PriceBFormula", SqlDbType.NVarChar).Value = strPriceBFormula
                    cmdInsert.Parameters.Add("@PriceCFormula", SqlDbType.NVarChar).Value = strPriceCFormula
                    cmdInsert.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                    cmdInsert.Parameters.Add("@ItemBarcodeFormat", SqlDbType.SmallInt).Value = shtItemBarcodeFormat
                    ' SQL float is double precision, matching Double, so the rate is stored
                    ' without narrowing to a smaller type.
                    cmdInsert.Parameters.Add("@SupplierTaxRate", SqlDbType.Float).Value = dblSupplierTaxRate

                    ' The affected-row count is discarded. A constraint or type error raises
                    ' SqlException here instead, and then the new ID is never read.
                    cmdInsert.ExecuteNonQuery()

                End Using

                ' @@Identity holds the last identity value created in this session in any scope,
                ' so it must run on the same connection right after the insert. An insert trigger
                ' on DORREZO_Profile that wrote to another identity table would change the value
                ' it reports.
                Using cmdNewEntry As New SqlCommand("SELECT @@Identity", cnRMS)

                    ' This command has the same 15-second limit as the insert command.
                    cmdNewEntry.CommandTimeout = 15

                    ' @@Identity comes back as a Decimal, which CInt converts. For example, a new
                    ' row numbered 42 returns Decimal 42 and the function returns 42. If no
                    ' identity was generated in the session, the result is DBNull and CInt throws
                    ' InvalidCastException, which the catch below wraps.
                    Insert = CInt(cmdNewEntry.ExecuteScalar)

                End Using

                ' This returns the connection to the pool before End Using. Dispose would do the
                ' same, and on the exception path only Dispose runs.
                cnRMS.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Thread aborts are caught ahead of the general handler, so one is passed on as
            ' itself, with its original stack, instead of being wrapped as an
            ' ApplicationException.
            Throw

        Catch ex As Exception
            ' The original exception is kept as InnerException and its message is appended after
            ' the method and table name, so callers catching ApplicationException still see the
            ' SqlException details.
            Throw New ApplicationException("clsDbDORREZO_Profile.Insert: Error inserting record to table ""DORREZO_Profile"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Adds one DORREZO_Profile row with a caller-chosen ID on a new connection built from
    ''' Settings.RmsConnectionString. It returns nothing, since the ID is already known.
    ''' </summary>
    Friend Shared Sub Insert( _
     ByVal intID As Integer, _
     ByVal strCode As String, _
     ByVal strDescription As String, _
     ByVal blnSeqNoInMatrix As Boolean, _
     ByVal blnUseAttributes As Boolean, _
     ByVal blnUserFields As Boolean, _
     ByVal shtCreateMode As Short, _
     ByVal shtCreateQty As Short, _
     ByVal intMatrixTitleID1 As Integer, _
     ByVal intMatrixTitleID2 As Integer, _
     ByVal intMatrixTitleID3 As Integer, _
     ByVal strItemLookupCodeMask As String, _
     ByVal strDescriptionMask As String, _
     ByVal strExtendedDescriptionMask As String, _
     ByVal strBinLocationMask As String, _
     ByVal strSubDescription1Mask As String, _
     ByVal strSubDescription2Mask As String, _
     ByVal strSubDescription3Mask As String, _
     ByVal strLinkedLookupCodeMask As String, _
     ByVal strLinkedDescriptionMask As String, _
     ByVal strFormulaOrder As String, _
     ByVal strCostFormula As String, _
     ByVal strReplacementCostFormula As String, _
     ByVal strPriceFormula As String, _
     ByVal strPriceAFormula As String, _
     ByVal strPriceBFormula As String, _
     ByVal strPriceCFormula As String, _
     ByVal intItemTaxID As Integer, _
     ByVal shtItemBarcodeFormat As Short, _
     ByVal dblSupplierTaxRate As Double)

        ' ID is listed here, unlike the auto-numbered overloads, so the row keeps the number
        ' passed in intID. IDENTITY_INSERT is switched on for the insert and off again after it.
        Const strSQL As String = "SET IDENTITY_INSERT [DORREZO_Profile] ON; " & _
         "INSERT INTO [DORREZO_Profile] ([ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], " & _
         "[UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], " & _
         "[ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], " & _
         "[SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], " & _
         "[CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], " & _
         "[ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate]) " & _
         "VALUES (@ID, @Code, @Description, @SeqNoInMatrix, @UseAttributes, " & _
         "@UserFields, @CreateMode, @CreateQty, @MatrixTitleID1, @MatrixTitleID2, @MatrixTitleID3, " & _
         "@ItemLookupCodeMask, @DescriptionMask, @ExtendedDescriptionMask, @BinLocationMask, " & _
         "@SubDescription1Mask, @SubDescription2Mask, @SubDescription3Mask, @LinkedLookupCodeMask, @LinkedDescriptionMask, @FormulaOrder, " & _
         "@CostFormula, @ReplacementCostFormula, @PriceFormula, @PriceAFormula, @PriceBFormula, @PriceCFormula, " & _
         "@ItemTaxID, @ItemBarcodeFormat, @SupplierTaxRate); " & _
         "SET IDENTITY_INSERT [DORREZO_Profile] OFF;"

        ' The error handling and connection lifetime match the auto-numbered overload above; only
        ' the SQL text and the extra @ID parameter differ.
        Try

            ' IDENTITY_INSERT is a per-session setting, so the ON, INSERT and OFF statements are
            ' sent as one batch on this single connection to keep them in the same session.
            Using cnRMS As New SqlConnection(Settings.RmsConnectionString)

                cnRMS.Open()

                ' SET IDENTITY_INSERT needs ALTER permission on the table for the connecting
                ' login, so this overload can fail where the auto-numbered one succeeds.
                Using cmdInsert As New SqlCommand(strSQL, cnRMS)

                    cmdInsert.CommandTimeout = 15

                    ' With IDENTITY_INSERT on, an explicit ID above the table's current identity
                    ' value moves that value up. If the last generated ID was 10 and intID is 50,
                    ' the next auto-numbered insert gets 51. An intID below the current value
                    ' leaves the counter unchanged.
                    cmdInsert.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmdInsert.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                    cmdInsert.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    cmdInsert.Parameters.Add("@SeqNoInMatrix", SqlDbType.Bit).Value = blnSeqNoInMatrix
                    cmdInsert.Parameters.Add("@UseAttributes", SqlDbType.Bit).Value = blnUseAttributes
                    cmdInsert.Parameters.Add("@UserFields", SqlDbType.Bit).Value = blnUserFields
                    cmdInsert.Parameters.Add("@CreateMode", SqlDbType.SmallInt).Value = shtCreateMode
                    cmdInsert.Parameters.Add("@CreateQty", SqlDbType.SmallInt).Value = shtCreateQty
                    cmdInsert.Parameters.Add("@MatrixTitleID1", SqlDbType.Int).Value = intMatrixTitleID1
                    cmdInsert.Parameters.Add("@MatrixTitleID2", SqlDbType.Int).Value = intMatrixTitleID2
                    cmdInsert.Parameters.Add("@MatrixTitleID3", SqlDbType.Int).Value = intMatrixTitleID3
                    cmdInsert.Parameters.Add("@ItemLookupCodeMask", SqlDbType.NVarChar).Value = strItemLookupCodeMask
                    cmdInsert.Parameters.Add("@DescriptionMask", SqlDbType.NVarChar).Value = strDescriptionMask
                    cmdInsert.Parameters.Add("@ExtendedDescriptionMask", SqlDbType.NVarChar).Value = strExtendedDescriptionMask
                    cmdInsert.Parameters.Add("@BinLocationMask", SqlDbType.NVarChar).Value = strBinLocationMask
                    cmdInsert.Parameters.Add("@SubDescription1Mask", SqlDbType.NVarChar).Value = strSubDescription1Mask
                    cmdInsert.Parameters.Add("@SubDescription2Mask", SqlDbType.NVarChar).Value = strSubDescription2Mask
                    cmdInsert.Parameters.Add("@SubDescription3Mask", SqlDbType.NVarChar).Value = strSubDescription3Mask
                    cmdInsert.Parameters.Add("@LinkedLookupCodeMask", SqlDbType.NVarChar).Value = strLinkedLookupCodeMask
                    cmdInsert.Parameters.Add("@LinkedDescriptionMask", SqlDbType.NVarChar).Value = strLinkedDescriptionMask
                    cmdInsert.Parameters.Add("@FormulaOrder", SqlDbType.NVarChar).Value = strFormulaOrder
                    cmdInsert.Parameters.Add("@CostFormula", SqlDbType.NVarChar).Value = strCostFormula
                    cmdInsert.Parameters.Add("@ReplacementCostFormula", SqlDbType.NVarChar).Value = strReplacementCostFormula
                    cmdInsert.Parameters.Add("@PriceFormula", SqlDbType.NVarChar).Value = strPriceFormula
                    cmdInsert.Parameters.Add("@PriceAFormula", SqlDbType.NVarChar).Value = strPriceAFormula
                    cmdInsert.Parameters.Add("@PriceBFormula", SqlDbType.NVarChar).Value = strPriceBFormula
                    cmdInsert.Parameters.Add("@PriceCFormula", SqlDbType.NVarChar).Value = strPriceCFormula
                    cmdInsert.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                    cmdInsert.Parameters.Add("@ItemBarcodeFormat", SqlDbType.SmallInt).Value = shtItemBarcodeFormat
                    cmdInsert.Parameters.Add("@SupplierTaxRate", SqlDbType.Float).Value = dblSupplierTaxRate

                    ' This executes all three statements of the batch. Nothing is read back,
                    ' because the caller supplied the ID.
                    cmdInsert.ExecuteNonQuery()

                End Using

                ' The connection closes normally here. If the insert threw, End Using still
                ' disposes it.
                cnRMS.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped, as in the other overloads.
            Throw

        Catch ex As Exception
            ' Every overload uses the same message prefix, so the stack trace, not the text, shows
            ' which overload raised the error. The inner exception holds the specific cause.
            Throw New ApplicationException("clsDbDORREZO_Profile.Insert: Error inserting record to table ""DORREZO_Profile"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Adds one DORREZO_Profile row on a connection the caller supplies and returns the
    ''' database-assigned ID. This lets the insert run alongside the caller's other work on that
    ''' connection without opening a new one.
    ''' </summary>
    Friend Shared Function Insert( _
     ByVal scConnection As SqlConnection, _
     ByVal strCode As String, _
     ByVal strDescription As String, _
     ByVal blnSeqNoInMatrix As Boolean, _
     ByVal blnUseAttributes As Boolean, _
     ByVal blnUserFields As Boolean, _
     ByVal shtCreateMode As Short, _
     ByVal shtCreateQty As Short, _
     ByVal intMatrixTitleID1 As Integer, _
     ByVal intMatrixTitleID2 As Integer, _
     ByVal intMatrixTitleID3 As Integer, _
     ByVal strItemLookupCodeMask As String, _
     ByVal strDescriptionMask As String, _
     ByVal strExtendedDescriptionMask As String, _
     ByVal strBinLocationMask As String, _
     ByVal strSubDescription1Mask As String, _
     ByVal strSubDescription2Mask As String, _
     ByVal strSubDescription3Mask As String, _
     ByVal strLinkedLookupCodeMask As String, _
     ByVal strLinkedDescriptionMask As String, _
     ByVal strFormulaOrder As String, _
     ByVal strCostFormula As String, _
     ByVal strReplacementCostFormula As String, _
     ByVal strPriceFormula As String, _
     ByVal strPriceAFormula As String, _
     ByVal strPriceBFormula As String, _
     ByVal strPriceCFormula As String, _
     ByVal intItemTaxID As Integer, _
     ByVal shtItemBarcodeFormat As Short, _
     ByVal dblSupplierTaxRate As Double) As Integer

        ' This SQL text is the same as in the self-connecting auto-numbered overload, so the two
        ' must be changed together if a column is added or renamed.
        Const strSQL As String = "INSERT INTO [DORREZO_Profile] ([Code], [Description], [SeqNoInMatrix], [UseAttributes], " & _
         "[UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], " & _
         "[ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], " & _
         "[SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], " & _
         "[CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], " & _
         "[ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate]) " & _
         "VALUES (@Code, @Description, @SeqNoInMatrix, @UseAttributes, " & _
         "@UserFields, @CreateMode, @CreateQty, @MatrixTitleID1, @MatrixTitleID2, @MatrixTitleID3, " & _
         "@ItemLookupCodeMask, @DescriptionMask, @ExtendedDescriptionMask, @BinLocationMask, " & _
         "@SubDescription1Mask, @SubDescription2Mask, @SubDescription3Mask, @LinkedLookupCodeMask, @LinkedDescriptionMask, @FormulaOrder, " & _
         "@CostFormula, @ReplacementCostFormula, @PriceFormula, @PriceAFormula, @PriceBFormula, @PriceCFormula, " & _
         "@ItemTaxID, @ItemBarcodeFormat, @SupplierTaxRate)"

        ' Only the command and the identity query are guarded here. The connection belongs to the
        ' caller, so nothing in this method opens, closes or disposes it.
        Try

            ' The caller's connection must already be open. A closed connection makes
            ' ExecuteNonQuery throw InvalidOperationException, which the catch below wraps.
            Using cmdInsert As New SqlCommand(strSQL, scConnection)

                cmdInsert.CommandTimeout = 15

                cmdInsert.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                cmdInsert.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdInsert.Parameters.Add("@SeqNoInMatrix", SqlDbType.Bit).Value = blnSeqNoInMatrix
                cmdInsert.Parameters.Add("@UseAttributes", SqlDbType.Bit).Value = blnUseAttributes
                cmdInsert.Parameters.Add("@UserFields", SqlDbType.Bit).Value = blnUserFields
                cmdInsert.Parameters.Add("@CreateMode", SqlDbType.SmallInt).Value = shtCreateMode
                cmdInsert.Parameters.Add("@CreateQty", SqlDbType.SmallInt).Value = shtCreateQty
                cmdInsert.Parameters.Add("@MatrixTitleID1", SqlDbType.Int).Value = intMatrixTitleID1
                cmdInsert.Parameters.Add("@MatrixTitleID2", SqlDbType.Int).Value = intMatrixTitleID2
                cmdInsert.Parameters.Add("@MatrixTitleID3", SqlDbType.Int).Value = intMatrixTitleID3
                cmdInsert.Parameters.Add("@ItemLookupCodeMask", SqlDbType.NVarChar).Value = strItemLookupCodeMask
                cmdInsert.Parameters.Add("@DescriptionMask", SqlDbType.NVarChar).Value = strDescriptionMask
                cmdInsert.Parameters.Add("@ExtendedDescriptionMask", SqlDbType.NVarChar).Value = strExtendedDescriptionMask
                cmdInsert.Parameters.Add("@BinLocationMask", SqlDbType.NVarChar).Value = strBinLocationMask
                cmdInsert.Parameters.Add("@SubDescription1Mask", SqlDbType.NVarChar).Value = strSubDescription1Mask
                cmdInsert.Parameters.Add("@SubDescription2Mask", SqlDbType.NVarChar).Value = strSubDescription2Mask
                cmdInsert.Parameters.Add("@SubDescription3Mask", SqlDbType.NVarChar).Value = strSubDescription3Mask
                cmdInsert.Parameters.Add("@LinkedLookupCodeMask", SqlDbType.NVarChar).Value = strLinkedLookupCodeMask
                cmdInsert.Parameters.Add("@LinkedDescriptionMask", SqlDbType.NVarChar).Value = strLinkedDescriptionMask
                cmdInsert.Parameters.Add("@FormulaOrder", SqlDbType.NVarChar).Value = strFormulaOrder
                cmdInsert.Parameters.Add("@CostFormula", SqlDbType.NVarChar).Value = strCostFormula
                cmdInsert.Parameters.Add("@ReplacementCostFormula", SqlDbType.NVarChar).Value = strReplacementCostFormula
                cmdInsert.Parameters.Add("@PriceFormula", SqlDbType.NVarChar).Value = strPriceFormula
                cmdInsert.Parameters.Add("@PriceAFormula", SqlDbType.NVarChar).Value = strPriceAFormula
                cmdInsert.Parameters.Add("@PriceBFormula", SqlDbType.NVarChar).Value = strPriceBFormula
                cmdInsert.Parameters.Add("@PriceCFormula", SqlDbType.NVarChar).Value = strPriceCFormula
                cmdInsert.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                cmdInsert.Parameters.Add("@ItemBarcodeFormat", SqlDbType.SmallInt).Value = shtItemBarcodeFormat
                cmdInsert.Parameters.Add("@SupplierTaxRate", SqlDbType.Float).Value = dblSupplierTaxRate

                ' A failure here leaves the caller's connection open and still in the caller's
                ' hands.
                cmdInsert.ExecuteNonQuery()

            End Using

            ' @@Identity is scoped to the session, so this query sees the row just added only
            ' because cmdNewEntry shares scConnection with cmdInsert. Inserts made by other
            ' connections do not affect the value it returns.
            Using cmdNewEntry As New SqlCommand("SELECT @@Identity", scConnection)

                cmdNewEntry.CommandTimeout = 15

                ' The value is converted as in the first overload and assigned to the function
                ' name. An exception before this point means no value is returned and only the
                ' wrapped error reaches the caller.
                Insert = CInt(cmdNewEntry.ExecuteScalar)

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so the general handler below does not wrap it.
            Throw

        Catch ex As Exception
            ' The inner exception keeps the SqlException or InvalidOperationException raised on
            ' the caller's connection.
            Throw New ApplicationException("clsDbDORREZO_Profile.Insert: Error inserting record to table ""DORREZO_Profile"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Adds one DORREZO_Profile row with a caller-chosen ID on a connection the caller supplies. It
    ''' returns nothing, since the ID is already known.
    ''' </summary>
    Friend Shared Sub Insert( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer, _
     ByVal strCode As String, _
     ByVal strDescription As String, _
     ByVal blnSeqNoInMatrix As Boolean, _
     ByVal blnUseAttributes As Boolean, _
     ByVal blnUserFields As Boolean, _
     ByVal shtCreateMode As Short, _
     ByVal shtCreateQty As Short, _
     ByVal intMatrixTitleID1 As Integer, _
     ByVal intMatrixTitleID2 As Integer, _
     ByVal intMatrixTitleID3 As Integer, _
     ByVal strItemLookupCodeMask As String, _
     ByVal strDescriptionMask As String, _
     ByVal strExtendedDescriptionMask As String, _
     ByVal strBinLocationMask As String, _
     ByVal strSubDescription1Mask As String, _
     ByVal strSubDescription2Mask As String, _
     ByVal strSubDescription3Mask As String, _
     ByVal strLinkedLookupCodeMask As String, _
     ByVal strLinkedDescriptionMask As String, _
     ByVal strFormulaOrder As String, _
     ByVal strCostFormula As String, _
     ByVal strReplacementCostFormula As String, _
     ByVal strPriceFormula As String, _
     ByVal strPriceAFormula As String, _
     ByVal strPriceBFormula As String, _
     ByVal strPriceCFormula As String, _
     ByVal intItemTaxID As Integer, _
     ByVal shtItemBarcodeFormat As Short, _
     ByVal dblSupplierTaxRate As Double)

        ' ID is written explicitly, but unlike the self-connecting explicit-ID overload, this text
        ' has no SET IDENTITY_INSERT statement. The explicit value is therefore accepted only
        ' under whatever IDENTITY_INSERT state the supplied connection's session already has for
        ' DORREZO_Profile.
        Const strSQL As String = "INSERT INTO [DORREZO_Profile] ([ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], " & _
         "[UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], " & _
         "[ItemLookupCodeMask], [DescriptionMask], [ExtendedDescriptionMask], [BinLocationMask], " & _
         "[SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], " & _
         "[CostFormula], [ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], " & _
         "[ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate]) " & _
         "VALUES (@ID, @Code, @Description, @SeqNoInMatrix, @UseAttributes, " & _
         "@UserFields, @CreateMode, @CreateQty, @MatrixTitleID1, @MatrixTitleID2, @MatrixTitleID3, " & _
         "@ItemLookupCodeMask, @DescriptionMask, @ExtendedDescriptionMask, @BinLocationMask, " & _
         "@SubDescription1Mask, @SubDescription2Mask, @SubDescription3Mask, @LinkedLookupCodeMask, @LinkedDescriptionMask, @FormulaOrder, " & _
         "@CostFormula, @ReplacementCostFormula, @PriceFormula, @PriceAFormula, @PriceBFormula, @PriceCFormula, " & _
         "@ItemTaxID, @ItemBarcodeFormat, @SupplierTaxRate)"

        ' The command runs on the caller's connection, which must be open, and the connection is
        ' left open afterwards, as in the auto-numbered connection overload.
        Try

            Using cmdInsert As New SqlCommand(strSQL, scConnection)

                cmdInsert.CommandTimeout = 15

                cmdInsert.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmdInsert.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
                cmdInsert.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                cmdInsert.Parameters.Add("@SeqNoInMatrix", SqlDbType.Bit).Value = blnSeqNoInMatrix
                cmdInsert.Parameters.Add("@UseAttributes", SqlDbType.Bit).Value = blnUseAttributes
                cmdInsert.Parameters.Add("@UserFields", SqlDbType.Bit).Value = blnUserFields
                cmdInsert.Parameters.Add("@CreateMode", SqlDbType.SmallInt).Value = shtCreateMode
                cmdInsert.Parameters.Add("@CreateQty", SqlDbType.SmallInt).Value = shtCreateQty
                cmdInsert.Parameters.Add("@MatrixTitleID1", SqlDbType.Int).Value = intMatrixTitleID1
                cmdInsert.Parameters.Add("@MatrixTitleID2", SqlDbType.Int).Value = intMatrixTitleID2
                cmdInsert.Parameters.Add("@MatrixTitleID3", SqlDbType.Int).Value = intMatrixTitleID3
                cmdInsert.Parameters.Add("@ItemLookupCodeMask", SqlDbType.NVarChar).Value = strItemLookupCodeMask
                cmdInsert.Parameters.Add("@DescriptionMask", SqlDbType.NVarChar).Value = strDescriptionMask
                cmdInsert.Parameters.Add("@ExtendedDescriptionMask", SqlDbType.NVarChar).Value = strExtendedDescriptionMask
                cmdInsert.Parameters.Add("@BinLocationMask", SqlDbType.NVarChar).Value = strBinLocationMask
                cmdInsert.Parameters.Add("@SubDescription1Mask", SqlDbType.NVarChar).Value = strSubDescription1Mask
                cmdInsert.Parameters.Add("@SubDescription2Mask", SqlDbType.NVarChar).Value = strSubDescription2Mask
                cmdInsert.Parameters.Add("@SubDescription3Mask", SqlDbType.NVarChar).Value = strSubDescription3Mask
                cmdInsert.Parameters.Add("@LinkedLookupCodeMask", SqlDbType.NVarChar).Value = strLinkedLookupCodeMask
                cmdInsert.Parameters.Add("@LinkedDescriptionMask", SqlDbType.NVarChar).Value = strLinkedDescriptionMask
                cmdInsert.Parameters.Add("@FormulaOrder", SqlDbType.NVarChar).Value = strFormulaOrder
                cmdInsert.Parameters.Add("@CostFormula", SqlDbType.NVarChar).Value = strCostFormula
                cmdInsert.Parameters.Add("@ReplacementCostFormula", SqlDbType.NVarChar).Value = strReplacementCostFormula
                cmdInsert.Parameters.Add("@PriceFormula", SqlDbType.NVarChar).Value = strPriceFormula
                cmdInsert.Parameters.Add("@PriceAFormula", SqlDbType.NVarChar).Value = strPriceAFormula
                cmdInsert.Parameters.Add("@PriceBFormula", SqlDbType.NVarChar).Value = strPriceBFormula
                cmdInsert.Parameters.Add("@PriceCFormula", SqlDbType.NVarChar).Value = strPriceCFormula
                cmdInsert.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID
                cmdInsert.Parameters.Add("@ItemBarcodeFormat", SqlDbType.SmallInt).Value = shtItemBarcodeFormat
                cmdInsert.Parameters.Add("@SupplierTaxRate", SqlDbType.Float).Value = dblSupplierTaxRate

                ' No identity read follows, since the row's ID is intID.
                cmdInsert.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped, like in every overload.
            Throw

        Catch ex As Exception
            ' Any SqlException raised on the supplied connection is kept as the inner exception
            ' under the shared message prefix.
            Throw New ApplicationException("clsDbDORREZO_Profile.Insert: Error inserting record to table ""DORREZO_Profile"": " & ex.Message, ex)

        End Try

    End Sub

#End Region

End Class
