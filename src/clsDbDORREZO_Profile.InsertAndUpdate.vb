' Writes rows of the DORREZO_Profile table in SQL Server through parameterized ADO.NET commands,
' each method building, running and disposing its own SqlCommand. The two Insert overloads run on
' a connection and transaction the caller supplies. One lets the table assign [ID] and reads it
' back with SELECT @@Identity on that same connection and transaction; the other writes an [ID]
' the caller chooses. The three Update overloads change the row whose [ID] matches: two overwrite
' every other column, one on a connection it opens itself from Settings.RmsConnectionString and
' one on a connection the caller passes without a transaction, while the third sets only the
' columns named by the SqlParameter objects it receives. Every method lets ThreadAbortException
' pass unchanged and wraps any other failure in an ApplicationException that keeps the original as
' InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDORREZO_Profile

#Region " Insert "

  ''' <summary>
  ''' Inserts a new record to the table and returns its identity.
  ''' </summary>
  ''' <param name="scConnection">The connection to use for the insert.</param>
  ''' <param name="stTransaction">The transaction to use for the insert.</param>
  ''' <returns>The identity of the newly inserted record.</returns>
  Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal strCode As String, ByVal strDescription As String, ByVal blnSeqNoInMatrix As Boolean,  _
      ByVal blnUseAttributes As Boolean, ByVal blnUserFields As Boolean, ByVal shtCreateMode As Short, ByVal shtCreateQty As Short, ByVal intMatrixTitleID1 As Integer, ByVal intMatrixTitleID2 As Integer,  _
      ByVal intMatrixTitleID3 As Integer, ByVal strItemLookupCodeMask As String, ByVal strDescriptionMask As String, ByVal strExtendedDescriptionMask As String, ByVal strBinLocationMask As String,  _
      ByVal strSubDescription1Mask As String, ByVal strSubDescription2Mask As String, ByVal strSubDescription3Mask As String, ByVal strLinkedLookupCodeMask As String, ByVal strLinkedDescriptionMask As String,  _
      ByVal strFormulaOrder As String, ByVal strCostFormula As String, ByVal strReplacementCostFormula As String, ByVal strPriceFormula As String, ByVal strPriceAFormula As String,  _
      ByVal strPriceBFormula As String, ByVal strPriceCFormula As String, ByVal intItemTaxID As Integer, ByVal shtItemBarcodeFormat As Short, ByVal dblSupplierTaxRate As Double) As Integer

    ' Each overload raises its errors as "clsDbDORREZO_Profile.<method>", so every overload here
    ' reports itself as Insert or Update alone, whichever one actually failed.
    Const THIS_METHOD As String = "Insert"
    ' SQL Server pairs the column list with the VALUES list by position, so both lists must keep
    ' the same order and length. Adding a column means editing both lists and adding one matching
    ' Parameters.Add below. [ID] is left out, so the table decides its value, and the @@Identity
    ' query below reads it back.
    Const THIS_SQL As String = "INSERT INTO [DORREZO_Profile] " & _
        "([Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], " & _
        "[ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], " & _
        "[ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate]) " & _
        "VALUES " & _
        "(@Code, @Description, @SeqNoInMatrix, @UseAttributes, @UserFields, @CreateMode, @CreateQty, @MatrixTitleID1, @MatrixTitleID2, @MatrixTitleID3, @ItemLookupCodeMask, @DescriptionMask, " & _
        "@ExtendedDescriptionMask, @BinLocationMask, @SubDescription1Mask, @SubDescription2Mask, @SubDescription3Mask, @LinkedLookupCodeMask, @LinkedDescriptionMask, @FormulaOrder, @CostFormula, " & _
        "@ReplacementCostFormula, @PriceFormula, @PriceAFormula, @PriceBFormula, @PriceCFormula, @ItemTaxID, @ItemBarcodeFormat, @SupplierTaxRate)"

    ' Both the insert and the identity query sit inside this Try, so a failure in either one is
    ' wrapped in the same "Error inserting record" message.
    Try

      ' Insert the record.
      Using cmdInsert As New SqlCommand(THIS_SQL, scConnection, stTransaction)
        ' Fifteen seconds is shorter than the SqlCommand default of thirty. A statement that runs
        ' longer, for example while it waits on a lock, ends in a timeout SqlException, which is
        ' wrapped below.
        cmdInsert.CommandTimeout = 15

        ' Parameters are matched to the SQL by name, not by the order of these calls. Each @name
        ' in THIS_SQL needs exactly one Add. A string argument that is Nothing leaves Value null,
        ' which SqlClient treats as a parameter that was not supplied, so the command fails
        ' instead of storing NULL.
        cmdInsert.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

        cmdInsert.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

        ' For a Bit parameter, True is sent as 1 and False as 0.
        cmdInsert.Parameters.Add("@SeqNoInMatrix", SqlDbType.Bit).Value = blnSeqNoInMatrix

        cmdInsert.Parameters.Add("@UseAttributes", SqlDbType.Bit).Value = blnUseAttributes

        cmdInsert.Parameters.Add("@UserFields", SqlDbType.Bit).Value = blnUserFields

        ' Short and SmallInt share the range -32768 to 32767, so every value the caller can pass
        ' converts without overflow.
        cmdInsert.Parameters.Add("@CreateMode", SqlDbType.SmallInt).Value = shtCreateMode

        cmdInsert.Parameters.Add("@CreateQty", SqlDbType.SmallInt).Value = shtCreateQty

        cmdInsert.Parameters.Add("@MatrixTitleID1", SqlDbType.Int).Value = intMatrixTitleID1

        cmdInsert.Parameters.Add("@MatrixTitleID2", SqlDbType.Int).Value = intMatrixTitleID2

        cmdInsert.Parameters.Add("@MatrixTitleID3", SqlDbType.Int).Value = intMatrixTitleID3

        ' NVarChar is added without a size, so SqlClient sizes each string from its own length. A
        ' value longer than the column allows is rejected by the server, and that error is wrapped
        ' below.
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

        ' A value here is written as given. Whether it must match a row in another table is
        ' decided by the database schema.
        cmdInsert.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID

        cmdInsert.Parameters.Add("@ItemBarcodeFormat", SqlDbType.SmallInt).Value = shtItemBarcodeFormat

        ' Float is the 8-byte SQL Server type that matches a .NET Double, so the rate is stored at
        ' full Double precision.
        cmdInsert.Parameters.Add("@SupplierTaxRate", SqlDbType.Float).Value = dblSupplierTaxRate

        ' The count of affected rows is not checked. Any constraint or type error is raised here
        ' as a SqlException.
        cmdInsert.ExecuteNonQuery()
      End Using

      ' Get the ID of the inserted record.
      Using cmdIdentity As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
        ' This query must use the same connection and transaction as the insert. @@Identity is a
        ' per-session value, and the new row is only visible inside that transaction.
        cmdIdentity.CommandTimeout = 15

        ' ExecuteScalar returns the identity as a Decimal, for example 42D, and CInt turns it into
        ' 42. A NULL result, as when the session has produced no identity, makes CInt throw an
        ' InvalidCastException. A value above Integer.MaxValue makes it throw an
        ' OverflowException. Both are wrapped below.
        Return CInt(cmdIdentity.ExecuteScalar)
      End Using

    Catch myEx As System.Threading.ThreadAbortException
      ' Don't do anything with a ThreadAbortException
      Throw

    Catch myEx As Exception
      ' Raise an error.
      Throw New ApplicationException("clsDbDORREZO_Profile." & THIS_METHOD & ": Error inserting record to table ""DORREZO_Profile"": " & myEx.Message, myEx)
    End Try

  End Function

  ''' <summary>
  ''' Inserts a new record to the table using a specified ID.
  ''' </summary>
  ''' <param name="scConnection">The connection to use for the insert.</param>
  ''' <param name="stTransaction">The transaction to use for the insert.</param>
  ''' <param name="intID">The ID for the new record.</param>
  Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal strCode As String, ByVal strDescription As String, ByVal blnSeqNoInMatrix As Boolean,  _
      ByVal blnUseAttributes As Boolean, ByVal blnUserFields As Boolean, ByVal shtCreateMode As Short, ByVal shtCreateQty As Short, ByVal intMatrixTitleID1 As Integer, ByVal intMatrixTitleID2 As Integer,  _
      ByVal intMatrixTitleID3 As Integer, ByVal strItemLookupCodeMask As String, ByVal strDescriptionMask As String, ByVal strExtendedDescriptionMask As String, ByVal strBinLocationMask As String,  _
      ByVal strSubDescription1Mask As String, ByVal strSubDescription2Mask As String, ByVal strSubDescription3Mask As String, ByVal strLinkedLookupCodeMask As String, ByVal strLinkedDescriptionMask As String,  _
      ByVal strFormulaOrder As String, ByVal strCostFormula As String, ByVal strReplacementCostFormula As String, ByVal strPriceFormula As String, ByVal strPriceAFormula As String,  _
      ByVal strPriceBFormula As String, ByVal strPriceCFormula As String, ByVal intItemTaxID As Integer, ByVal shtItemBarcodeFormat As Short, ByVal dblSupplierTaxRate As Double)

    ' The caller picks the ID. If [ID] is an identity column, SQL Server rejects an explicit value
    ' unless IDENTITY_INSERT is ON for DORREZO_Profile in this session. A value already in use fails
    ' as well if [ID] is a key.
    Const THIS_METHOD As String = "Insert"
    ' [ID] comes first in both lists, and the two lists are still matched by position. The rest of
    ' the column list must stay identical to the one in the first Insert overload so that both
    ' overloads store the same fields.
    Const THIS_SQL As String = "INSERT INTO [DORREZO_Profile] " & _
        "([ID], [Code], [Description], [SeqNoInMatrix], [UseAttributes], [UserFields], [CreateMode], [CreateQty], [MatrixTitleID1], [MatrixTitleID2], [MatrixTitleID3], [ItemLookupCodeMask], [DescriptionMask], " & _
        "[ExtendedDescriptionMask], [BinLocationMask], [SubDescription1Mask], [SubDescription2Mask], [SubDescription3Mask], [LinkedLookupCodeMask], [LinkedDescriptionMask], [FormulaOrder], [CostFormula], " & _
        "[ReplacementCostFormula], [PriceFormula], [PriceAFormula], [PriceBFormula], [PriceCFormula], [ItemTaxID], [ItemBarcodeFormat], [SupplierTaxRate]) " & _
        "VALUES " & _
        "(@ID, @Code, @Description, @SeqNoInMatrix, @UseAttributes, @UserFields, @CreateMode, @CreateQty, @MatrixTitleID1, @MatrixTitleID2, @MatrixTitleID3, @ItemLookupCodeMask, @DescriptionMask, " & _
        "@ExtendedDescriptionMask, @BinLocationMask, @SubDescription1Mask, @SubDescription2Mask, @SubDescription3Mask, @LinkedLookupCodeMask, @LinkedDescriptionMask, @FormulaOrder, @CostFormula, " & _
        "@ReplacementCostFormula, @PriceFormula, @PriceAFormula, @PriceBFormula, @PriceCFormula, @ItemTaxID, @ItemBarcodeFormat, @SupplierTaxRate)"

    ' Only one statement runs in this Try, so any failure here is the insert itself.
    Try

      ' Insert the record.
      Using cmdInsert As New SqlCommand(THIS_SQL, scConnection, stTransaction)
        ' The timeout matches the other methods, so all writes in this class give up after the
        ' same fifteen seconds.
        cmdInsert.CommandTimeout = 15

        ' intID is sent as given. Nothing here checks its sign or range beyond the Integer type.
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

        ' The order of these Add calls matches the other overloads only for readability; the
        ' server binds each value by its @name.
        cmdInsert.Parameters.Add("@SupplierTaxRate", SqlDbType.Float).Value = dblSupplierTaxRate

        ' Nothing is returned, because the caller already knows the ID it passed in.
        cmdInsert.ExecuteNonQuery()
      End Using

    Catch myEx As System.Threading.ThreadAbortException
      ' Don't do anything with a ThreadAbortException
      Throw

    Catch myEx As Exception
      ' Raise an error.
      Throw New ApplicationException("clsDbDORREZO_Profile." & THIS_METHOD & ": Error inserting record to table ""DORREZO_Profile"": " & myEx.Message, myEx)
    End Try

  End Sub

#End Region

#Region " Update "

  ''' <summary>
  ''' Opens its own connection, so the UPDATE commits on its own and does not join any transaction
  ''' the caller holds. If the caller's open transaction on another connection has locked this row,
  ''' this statement waits until that transaction ends or the fifteen-second timeout fires. Every
  ''' column except [ID] is overwritten, so the caller must pass the current values of any fields it
  ''' does not mean to change.
  ''' </summary>
  Friend Shared Sub Update(ByVal intID As Integer, ByVal strCode As String, ByVal strDescription As String, ByVal blnSeqNoInMatrix As Boolean, ByVal blnUseAttributes As Boolean, ByVal blnUserFields As Boolean,  _
      ByVal shtCreateMode As Short, ByVal shtCreateQty As Short, ByVal intMatrixTitleID1 As Integer, ByVal intMatrixTitleID2 As Integer, ByVal intMatrixTitleID3 As Integer, ByVal strItemLookupCodeMask As String,  _
      ByVal strDescriptionMask As String, ByVal strExtendedDescriptionMask As String, ByVal strBinLocationMask As String, ByVal strSubDescription1Mask As String, ByVal strSubDescription2Mask As String,  _
      ByVal strSubDescription3Mask As String, ByVal strLinkedLookupCodeMask As String, ByVal strLinkedDescriptionMask As String, ByVal strFormulaOrder As String, ByVal strCostFormula As String,  _
      ByVal strReplacementCostFormula As String, ByVal strPriceFormula As String, ByVal strPriceAFormula As String, ByVal strPriceBFormula As String, ByVal strPriceCFormula As String,  _
      ByVal intItemTaxID As Integer, ByVal shtItemBarcodeFormat As Short, ByVal dblSupplierTaxRate As Double)

    Const THIS_METHOD As String = "Update"
    ' When no row has this [ID], the UPDATE changes nothing and raises no error, because the
    ' affected-row count from ExecuteNonQuery is ignored below.
    Const THIS_SQL As String = "UPDATE [DORREZO_Profile] SET " & _
        "[Code] = @Code, " & _
        "[Description] = @Description, " & _
        "[SeqNoInMatrix] = @SeqNoInMatrix, " & _
        "[UseAttributes] = @UseAttributes, " & _
        "[UserFields] = @UserFields, " & _
        "[CreateMode] = @CreateMode, " & _
        "[CreateQty] = @CreateQty, " & _
        "[MatrixTitleID1] = @MatrixTitleID1, " & _
        "[MatrixTitleID2] = @MatrixTitleID2, " & _
        "[MatrixTitleID3] = @MatrixTitleID3, " & _
        "[ItemLookupCodeMask] = @ItemLookupCodeMask, " & _
        "[DescriptionMask] = @DescriptionMask, " & _
        "[ExtendedDescriptionMask] = @ExtendedDescriptionMask, " & _
        "[BinLocationMask] = @BinLocationMask, " & _
        "[SubDescription1Mask] = @SubDescription1Mask, " & _
        "[SubDescription2Mask] = @SubDescription2Mask, " & _
        "[SubDescription3Mask] = @SubDescription3Mask, " & _
        "[LinkedLookupCodeMask] = @LinkedLookupCodeMask, " & _
        "[LinkedDescriptionMask] = @LinkedDescriptionMask, " & _
        "[FormulaOrder] = @FormulaOrder, " & _
        "[CostFormula] = @CostFormula, " & _
        "[ReplacementCostFormula] = @ReplacementCostFormula, " & _
        "[PriceFormula] = @PriceFormula, " & _
        "[PriceAFormula] = @PriceAFormula, " & _
        "[PriceBFormula] = @PriceBFormula, " & _
        "[PriceCFormula] = @PriceCFormula, " & _
        "[ItemTaxID] = @ItemTaxID, " & _
        "[ItemBarcodeFormat] = @ItemBarcodeFormat, " & _
        "[SupplierTaxRate] = @SupplierTaxRate " & _
        "WHERE [ID] = @ID"

    ' A connection that fails to open, for example because of a bad connection string or an
    ' unreachable server, is wrapped by the same "Error updating record" message as a failed
    ' UPDATE.
    Try

      ' Update the record.
      Using cnUpdate As New SqlConnection(Settings.RmsConnectionString)
        ' Open must come before the command runs. SqlCommand cannot execute on a closed
        ' connection.
        cnUpdate.Open()
        ' No transaction is passed, so the statement runs in autocommit mode on this private
        ' connection.
        Using cmdUpdate As New SqlCommand(THIS_SQL, cnUpdate)
          cmdUpdate.CommandTimeout = 15

          ' @ID is only used in the WHERE clause. Its value selects the row and is never written.
          cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID

          cmdUpdate.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

          cmdUpdate.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

          cmdUpdate.Parameters.Add("@SeqNoInMatrix", SqlDbType.Bit).Value = blnSeqNoInMatrix

          cmdUpdate.Parameters.Add("@UseAttributes", SqlDbType.Bit).Value = blnUseAttributes

          cmdUpdate.Parameters.Add("@UserFields", SqlDbType.Bit).Value = blnUserFields

          cmdUpdate.Parameters.Add("@CreateMode", SqlDbType.SmallInt).Value = shtCreateMode

          cmdUpdate.Parameters.Add("@CreateQty", SqlDbType.SmallInt).Value = shtCreateQty

          cmdUpdate.Parameters.Add("@MatrixTitleID1", SqlDbType.Int).Value = intMatrixTitleID1

          cmdUpdate.Parameters.Add("@MatrixTitleID2", SqlDbType.Int).Value = intMatrixTitleID2

          cmdUpdate.Parameters.Add("@MatrixTitleID3", SqlDbType.Int).Value = intMatrixTitleID3

          cmdUpdate.Parameters.Add("@ItemLookupCodeMask", SqlDbType.NVarChar).Value = strItemLookupCodeMask

          cmdUpdate.Parameters.Add("@DescriptionMask", SqlDbType.NVarChar).Value = strDescriptionMask

          cmdUpdate.Parameters.Add("@ExtendedDescriptionMask", SqlDbType.NVarChar).Value = strExtendedDescriptionMask

          cmdUpdate.Parameters.Add("@BinLocationMask", SqlDbType.NVarChar).Value = strBinLocationMask

          cmdUpdate.Parameters.Add("@SubDescription1Mask", SqlDbType.NVarChar).Value = strSubDescription1Mask

          cmdUpdate.Parameters.Add("@SubDescription2Mask", SqlDbType.NVarChar).Value = strSubDescription2Mask

          cmdUpdate.Parameters.Add("@SubDescription3Mask", SqlDbType.NVarChar).Value = strSubDescription3Mask

          cmdUpdate.Parameters.Add("@LinkedLookupCodeMask", SqlDbType.NVarChar).Value = strLinkedLookupCodeMask

          cmdUpdate.Parameters.Add("@LinkedDescriptionMask", SqlDbType.NVarChar).Value = strLinkedDescriptionMask

          cmdUpdate.Parameters.Add("@FormulaOrder", SqlDbType.NVarChar).Value = strFormulaOrder

          cmdUpdate.Parameters.Add("@CostFormula", SqlDbType.NVarChar).Value = strCostFormula

          cmdUpdate.Parameters.Add("@ReplacementCostFormula", SqlDbType.NVarChar).Value = strReplacementCostFormula

          cmdUpdate.Parameters.Add("@PriceFormula", SqlDbType.NVarChar).Value = strPriceFormula

          cmdUpdate.Parameters.Add("@PriceAFormula", SqlDbType.NVarChar).Value = strPriceAFormula

          cmdUpdate.Parameters.Add("@PriceBFormula", SqlDbType.NVarChar).Value = strPriceBFormula

          cmdUpdate.Parameters.Add("@PriceCFormula", SqlDbType.NVarChar).Value = strPriceCFormula

          cmdUpdate.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID

          cmdUpdate.Parameters.Add("@ItemBarcodeFormat", SqlDbType.SmallInt).Value = shtItemBarcodeFormat

          ' The same 8-byte Float mapping as in the Insert overloads keeps the stored rate equal
          ' to the Double passed in.
          cmdUpdate.Parameters.Add("@SupplierTaxRate", SqlDbType.Float).Value = dblSupplierTaxRate

          ' The number of rows changed is discarded, so a caller cannot tell from this method
          ' whether the ID existed.
          cmdUpdate.ExecuteNonQuery()
        End Using
        ' End Using would close the connection anyway. On an exception this line is skipped, and
        ' the Using still releases the connection.
        cnUpdate.Close()
      End Using

    Catch myEx As System.Threading.ThreadAbortException
      ' Don't do anything with a ThreadAbortException
      Throw

    Catch myEx As Exception
      ' Raise an error.
      Throw New ApplicationException("clsDbDORREZO_Profile." & THIS_METHOD & ": Error updating record in table ""DORREZO_Profile"": " & myEx.Message, myEx)
    End Try

  End Sub

  ''' <summary>
  ''' Updates all or some of the fields (columns) in the record with the specified parameter values.
  ''' </summary>
  ''' <param name="intID">The ID of the record to update.</param>
  ''' <param name="aspParams">The fields (columns) to update, specified as SqlParameters.</param>
  ''' <remarks>Only the updated parameter fields (columns) will be updated.</remarks>
  Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

    ' Builds its SET clause from the names of the parameters passed in. Each name must match a
    ' column of DORREZO_Profile, and the value of each parameter is written to that column of the
    ' record with [ID] = intID.
    Const THIS_METHOD As String = "Update"
    ' The SQL is a variable here, not a constant, because its SET clause depends on which
    ' parameters the caller passes.
    Dim THIS_SQL As String
    ' Holds one "[Column] = @Column" fragment for each parameter, in the order the caller passed
    ' them.
    Dim liParams As New List(Of String)

    ' The name checks below throw inside this Try. Their ApplicationException is therefore wrapped
    ' again, and the outer message carries the class and method prefix while the inner one names
    ' the bad parameter.
    Try

      ' Create the SQL using the specified parameters.
      Dim spThis As SqlParameter

      ' Note: the following code assumes that all the parameter names start with the "@" character.
      For Each spThis In aspParams
        ' An empty aspParams skips the loop and leaves the SET clause empty, producing "UPDATE
        ' [DORREZO_Profile] SET  WHERE [ID] = @ID". The server rejects that as a syntax error,
        ' which is wrapped below. A Nothing element fails here with a NullReferenceException.
        If Not spThis.ParameterName.StartsWith("@") Then
          ' Rejecting the name here means no command is built and the row is not touched.
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spThis.ParameterName)
        End If
        ' The name becomes a column name in the SQL, so it may only hold letters, digits and underscores.
        If Not spThis.ParameterName.Substring(1).All(Function(chrThis) Char.IsLetterOrDigit(chrThis) OrElse chrThis = "_"c) Then
          ' Char.IsLetterOrDigit accepts any Unicode letter or digit, not just ASCII. Characters
          ' such as ']', spaces or '@' are rejected, so a name cannot close the bracket quoting or
          ' add SQL of its own.
          Throw New ApplicationException("Parameter name contains invalid characters. Parameter: " & spThis.ParameterName)
        End If
        ' For example, "@CostFormula" becomes "[CostFormula] = @CostFormula". The check above has
        ' already rejected a second '@', so TrimStart removes exactly one character.
        liParams.Add("[" & spThis.ParameterName.TrimStart("@"c) & "] = " & spThis.ParameterName)
      Next
      ' With the parameters @Code and @Description, this gives "UPDATE [DORREZO_Profile] SET
      ' [Code] = @Code, [Description] = @Description WHERE [ID] = @ID". A name that is not a
      ' column of the table makes the server fail the statement.
      THIS_SQL = "UPDATE [DORREZO_Profile] " & _
          "SET " & String.Join(", ", liParams.ToArray) & " " & _
          "WHERE [ID] = @ID"

      ' Update the record.
      Using cnUpdate As New SqlConnection(Settings.RmsConnectionString)
        ' Like the first Update overload, this runs on a private connection in autocommit mode,
        ' outside any transaction the caller holds.
        cnUpdate.Open()
        Using cmdUpdate As New SqlCommand(THIS_SQL, cnUpdate)
          cmdUpdate.CommandTimeout = 15

          ' @ID is added separately, so the WHERE clause always has its value whatever the caller
          ' passes.
          cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID

          ' The caller's SqlParameter objects are added as they are, so their own SqlDbType, Size
          ' and Value are what is sent. A SqlParameter can belong to only one
          ' SqlParameterCollection, so passing one that is already held by another command's
          ' collection throws an ArgumentException, which is wrapped below.
          cmdUpdate.Parameters.AddRange(aspParams)

          ' As in the other overloads, a missing ID changes nothing and raises no error.
          cmdUpdate.ExecuteNonQuery()
        End Using
        ' Closing here is repeated by End Using. If an exception occurs, this line is skipped and
        ' the Using block alone releases the connection.
        cnUpdate.Close()
      End Using

    Catch myEx As System.Threading.ThreadAbortException
      ' Don't do anything with a ThreadAbortException
      Throw

    Catch myEx As Exception
      ' Raise an error.
      Throw New ApplicationException("clsDbDORREZO_Profile." & THIS_METHOD & ": Error updating record in table ""DORREZO_Profile"": " & myEx.Message, myEx)
    End Try

  End Sub

  ''' <summary>
  ''' Runs on the caller's connection, which must already be open, and neither closes nor disposes
  ''' it. No transaction is assigned to the command. If the caller has a pending SqlTransaction on
  ''' this connection, SqlClient refuses to execute the command and throws an
  ''' InvalidOperationException, which is wrapped below.
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal strCode As String, ByVal strDescription As String, ByVal blnSeqNoInMatrix As Boolean, ByVal blnUseAttributes As Boolean,  _
      ByVal blnUserFields As Boolean, ByVal shtCreateMode As Short, ByVal shtCreateQty As Short, ByVal intMatrixTitleID1 As Integer, ByVal intMatrixTitleID2 As Integer, ByVal intMatrixTitleID3 As Integer,  _
      ByVal strItemLookupCodeMask As String, ByVal strDescriptionMask As String, ByVal strExtendedDescriptionMask As String, ByVal strBinLocationMask As String, ByVal strSubDescription1Mask As String,  _
      ByVal strSubDescription2Mask As String, ByVal strSubDescription3Mask As String, ByVal strLinkedLookupCodeMask As String, ByVal strLinkedDescriptionMask As String, ByVal strFormulaOrder As String,  _
      ByVal strCostFormula As String, ByVal strReplacementCostFormula As String, ByVal strPriceFormula As String, ByVal strPriceAFormula As String, ByVal strPriceBFormula As String, ByVal strPriceCFormula As String,  _
      ByVal intItemTaxID As Integer, ByVal shtItemBarcodeFormat As Short, ByVal dblSupplierTaxRate As Double)

    Const THIS_METHOD As String = "Update"
    ' This SQL must stay in step with the SQL of the first full Update overload, so that both
    ' overloads write the same set of columns.
    Const THIS_SQL As String = "UPDATE [DORREZO_Profile] SET " & _
        "[Code] = @Code, " & _
        "[Description] = @Description, " & _
        "[SeqNoInMatrix] = @SeqNoInMatrix, " & _
        "[UseAttributes] = @UseAttributes, " & _
        "[UserFields] = @UserFields, " & _
        "[CreateMode] = @CreateMode, " & _
        "[CreateQty] = @CreateQty, " & _
        "[MatrixTitleID1] = @MatrixTitleID1, " & _
        "[MatrixTitleID2] = @MatrixTitleID2, " & _
        "[MatrixTitleID3] = @MatrixTitleID3, " & _
        "[ItemLookupCodeMask] = @ItemLookupCodeMask, " & _
        "[DescriptionMask] = @DescriptionMask, " & _
        "[ExtendedDescriptionMask] = @ExtendedDescriptionMask, " & _
        "[BinLocationMask] = @BinLocationMask, " & _
        "[SubDescription1Mask] = @SubDescription1Mask, " & _
        "[SubDescription2Mask] = @SubDescription2Mask, " & _
        "[SubDescription3Mask] = @SubDescription3Mask, " & _
        "[LinkedLookupCodeMask] = @LinkedLookupCodeMask, " & _
        "[LinkedDescriptionMask] = @LinkedDescriptionMask, " & _
        "[FormulaOrder] = @FormulaOrder, " & _
        "[CostFormula] = @CostFormula, " & _
        "[ReplacementCostFormula] = @ReplacementCostFormula, " & _
        "[PriceFormula] = @PriceFormula, " & _
        "[PriceAFormula] = @PriceAFormula, " & _
        "[PriceBFormula] = @PriceBFormula, " & _
        "[PriceCFormula] = @PriceCFormula, " & _
        "[ItemTaxID] = @ItemTaxID, " & _
        "[ItemBarcodeFormat] = @ItemBarcodeFormat, " & _
        "[SupplierTaxRate] = @SupplierTaxRate " & _
        "WHERE [ID] = @ID"

    ' A closed connection or an open transaction on it surfaces as an exception inside this Try
    ' and is reported as an update error.
    Try

      ' Update the record.
      Using cmdUpdate As New SqlCommand(THIS_SQL, scConnection)
        ' The timeout applies only to this command. The caller's connection settings are left as
        ' they were.
        cmdUpdate.CommandTimeout = 15

        ' The value selects the row through the WHERE clause and is never written to [ID].
        cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID

        cmdUpdate.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode

        cmdUpdate.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription

        cmdUpdate.Parameters.Add("@SeqNoInMatrix", SqlDbType.Bit).Value = blnSeqNoInMatrix

        cmdUpdate.Parameters.Add("@UseAttributes", SqlDbType.Bit).Value = blnUseAttributes

        cmdUpdate.Parameters.Add("@UserFields", SqlDbType.Bit).Value = blnUserFields

        cmdUpdate.Parameters.Add("@CreateMode", SqlDbType.SmallInt).Value = shtCreateMode

        cmdUpdate.Parameters.Add("@CreateQty", SqlDbType.SmallInt).Value = shtCreateQty

        cmdUpdate.Parameters.Add("@MatrixTitleID1", SqlDbType.Int).Value = intMatrixTitleID1

        cmdUpdate.Parameters.Add("@MatrixTitleID2", SqlDbType.Int).Value = intMatrixTitleID2

        cmdUpdate.Parameters.Add("@MatrixTitleID3", SqlDbType.Int).Value = intMatrixTitleID3

        cmdUpdate.Parameters.Add("@ItemLookupCodeMask", SqlDbType.NVarChar).Value = strItemLookupCodeMask

        cmdUpdate.Parameters.Add("@DescriptionMask", SqlDbType.NVarChar).Value = strDescriptionMask

        cmdUpdate.Parameters.Add("@ExtendedDescriptionMask", SqlDbType.NVarChar).Value = strExtendedDescriptionMask

        cmdUpdate.Parameters.Add("@BinLocationMask", SqlDbType.NVarChar).Value = strBinLocationMask

        cmdUpdate.Parameters.Add("@SubDescription1Mask", SqlDbType.NVarChar).Value = strSubDescription1Mask

        cmdUpdate.Parameters.Add("@SubDescription2Mask", SqlDbType.NVarChar).Value = strSubDescription2Mask

        cmdUpdate.Parameters.Add("@SubDescription3Mask", SqlDbType.NVarChar).Value = strSubDescription3Mask

        cmdUpdate.Parameters.Add("@LinkedLookupCodeMask", SqlDbType.NVarChar).Value = strLinkedLookupCodeMask

        cmdUpdate.Parameters.Add("@LinkedDescriptionMask", SqlDbType.NVarChar).Value = strLinkedDescriptionMask

        ' The formula strings are stored exactly as passed. Nothing in this method checks or
        ' evaluates their contents.
        cmdUpdate.Parameters.Add("@FormulaOrder", SqlDbType.NVarChar).Value = strFormulaOrder

        cmdUpdate.Parameters.Add("@CostFormula", SqlDbType.NVarChar).Value = strCostFormula

        cmdUpdate.Parameters.Add("@ReplacementCostFormula", SqlDbType.NVarChar).Value = strReplacementCostFormula

        cmdUpdate.Parameters.Add("@PriceFormula", SqlDbType.NVarChar).Value = strPriceFormula

        cmdUpdate.Parameters.Add("@PriceAFormula", SqlDbType.NVarChar).Value = strPriceAFormula

        cmdUpdate.Parameters.Add("@PriceBFormula", SqlDbType.NVarChar).Value = strPriceBFormula

        cmdUpdate.Parameters.Add("@PriceCFormula", SqlDbType.NVarChar).Value = strPriceCFormula

        cmdUpdate.Parameters.Add("@ItemTaxID", SqlDbType.Int).Value = intItemTaxID

        cmdUpdate.Parameters.Add("@ItemBarcodeFormat", SqlDbType.SmallInt).Value = shtItemBarcodeFormat

        cmdUpdate.Parameters.Add("@SupplierTaxRate", SqlDbType.Float).Value = dblSupplierTaxRate

        ' The result is not checked, so an [ID] with no matching row passes silently, just as in
        ' the other Update overloads.
        cmdUpdate.ExecuteNonQuery()
      End Using

    Catch myEx As System.Threading.ThreadAbortException
      ' Don't do anything with a ThreadAbortException
      Throw

    Catch myEx As Exception
      ' Raise an error.
      Throw New ApplicationException("clsDbDORREZO_Profile." & THIS_METHOD & ": Error updating record in table ""DORREZO_Profile"": " & myEx.Message, myEx)
    End Try

  End Sub

#End Region

End Class
