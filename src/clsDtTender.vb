Partial Friend NotInheritable Class clsDbTender

#Region " clsDtTender nested class "

    ''' <summary>
    ''' The Tender table with every column of the [Tender] SELECT lists, in their order. Rows
    ''' come back as clsDrTender, whose other properties are in clsDbTender.9.vb.
    ''' </summary>
    Friend Class clsDtTender
        Inherits TypedTableBase(Of clsDrTender)

        Private m_dcHQID As DataColumn
        Private m_dcPreventOverTendering As DataColumn
        Private m_dcVerificationType As DataColumn
        Private m_dcVerifyViaEDC As DataColumn
        Private m_dcID As DataColumn
        Private m_dcDescription As DataColumn
        Private m_dcAdditionalDetailType As DataColumn
        Private m_dcPrinterValidation As DataColumn
        Private m_dcValidationLine1 As DataColumn
        Private m_dcValidationLine2 As DataColumn
        Private m_dcValidationLine3 As DataColumn
        Private m_dcGLAccount As DataColumn
        Private m_dcScanCode As DataColumn
        Private m_dcRoundToValue As DataColumn
        Private m_dcCode As DataColumn
        Private m_dcMaximumAmount As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcDoNotPopCashDrawer As DataColumn
        Private m_dcCurrencyID As DataColumn
        Private m_dcDisplayOrder As DataColumn
        Private m_dcValidationMask As DataColumn
        Private m_dcSignatureRequired As DataColumn
        Private m_dcAllowMultipleEntries As DataColumn
        Private m_dcDebitSurcharge As DataColumn
        Private m_dcSupportCashBack As DataColumn
        Private m_dcCashBackLimit As DataColumn
        Private m_dcCashBackFee As DataColumn
        Private m_dcInactive As DataColumn

        ''' <summary>
        ''' Sets the table name to Tender, the name Fill and the data set look the table up by, and
        ''' builds every column of the SELECT lists.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "Tender"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings, never columns or rows; those come later from Merge.
        ''' The source table must belong to a DataSet, because its DataSet settings are read
        ''' unguarded.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' The base constructor restores the columns; InitVars then points the column fields at
        ''' them.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property HQIDColumn() As DataColumn
            Get
                Return Me.m_dcHQID
            End Get
        End Property

        Public ReadOnly Property PreventOverTenderingColumn() As DataColumn
            Get
                Return Me.m_dcPreventOverTendering
            End Get
        End Property

        Public ReadOnly Property VerificationTypeColumn() As DataColumn
            Get
                Return Me.m_dcVerificationType
            End Get
        End Property

        Public ReadOnly Property VerifyViaEDCColumn() As DataColumn
            Get
                Return Me.m_dcVerifyViaEDC
            End Get
        End Property

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property DescriptionColumn() As DataColumn
            Get
                Return Me.m_dcDescription
            End Get
        End Property

        Public ReadOnly Property AdditionalDetailTypeColumn() As DataColumn
            Get
                Return Me.m_dcAdditionalDetailType
            End Get
        End Property

        Public ReadOnly Property PrinterValidationColumn() As DataColumn
            Get
                Return Me.m_dcPrinterValidation
            End Get
        End Property

        Public ReadOnly Property ValidationLine1Column() As DataColumn
            Get
                Return Me.m_dcValidationLine1
            End Get
        End Property

        Public ReadOnly Property ValidationLine2Column() As DataColumn
            Get
                Return Me.m_dcValidationLine2
            End Get
        End Property

        Public ReadOnly Property ValidationLine3Column() As DataColumn
            Get
                Return Me.m_dcValidationLine3
            End Get
        End Property

        Public ReadOnly Property GLAccountColumn() As DataColumn
            Get
                Return Me.m_dcGLAccount
            End Get
        End Property

        Public ReadOnly Property ScanCodeColumn() As DataColumn
            Get
                Return Me.m_dcScanCode
            End Get
        End Property

        Public ReadOnly Property RoundToValueColumn() As DataColumn
            Get
                Return Me.m_dcRoundToValue
            End Get
        End Property

        Public ReadOnly Property CodeColumn() As DataColumn
            Get
                Return Me.m_dcCode
            End Get
        End Property

        Public ReadOnly Property MaximumAmountColumn() As DataColumn
            Get
                Return Me.m_dcMaximumAmount
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property DoNotPopCashDrawerColumn() As DataColumn
            Get
                Return Me.m_dcDoNotPopCashDrawer
            End Get
        End Property

        Public ReadOnly Property CurrencyIDColumn() As DataColumn
            Get
                Return Me.m_dcCurrencyID
            End Get
        End Property

        Public ReadOnly Property DisplayOrderColumn() As DataColumn
            Get
                Return Me.m_dcDisplayOrder
            End Get
        End Property

        Public ReadOnly Property ValidationMaskColumn() As DataColumn
            Get
                Return Me.m_dcValidationMask
            End Get
        End Property

        Public ReadOnly Property SignatureRequiredColumn() As DataColumn
            Get
                Return Me.m_dcSignatureRequired
            End Get
        End Property

        Public ReadOnly Property AllowMultipleEntriesColumn() As DataColumn
            Get
                Return Me.m_dcAllowMultipleEntries
            End Get
        End Property

        Public ReadOnly Property DebitSurchargeColumn() As DataColumn
            Get
                Return Me.m_dcDebitSurcharge
            End Get
        End Property

        Public ReadOnly Property SupportCashBackColumn() As DataColumn
            Get
                Return Me.m_dcSupportCashBack
            End Get
        End Property

        Public ReadOnly Property CashBackLimitColumn() As DataColumn
            Get
                Return Me.m_dcCashBackLimit
            End Get
        End Property

        Public ReadOnly Property CashBackFeeColumn() As DataColumn
            Get
                Return Me.m_dcCashBackFee
            End Get
        End Property

        Public ReadOnly Property InactiveColumn() As DataColumn
            Get
                Return Me.m_dcInactive
            End Get
        End Property

        ''' <summary>
        ''' Rows.Count includes rows marked deleted but not yet accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Throws for an index outside 0 to Count - 1. The cast holds because NewRowFromBuilder
        ''' only produces clsDrTender.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrTender
            Get
                Return CType(Me.Rows(index), clsDrTender)
            End Get
        End Property

        Public Event TenderRowChanging As TenderRowChangeEventHandler
        Public Event TenderRowChanged As TenderRowChangeEventHandler
        Public Event TenderRowDeleting As TenderRowChangeEventHandler
        Public Event TenderRowDeleted As TenderRowChangeEventHandler

        Public Overloads Sub AddTenderRow(ByVal row As clsDrTender)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Creates a row from one value per column except DBTimeStamp, adds it to the table and
        ''' returns it.
        ''' </summary>
        Public Overloads Function AddTenderRow( _
                    ByVal HQID As Integer, _
                    ByVal PreventOverTendering As Boolean, _
                    ByVal VerificationType As Integer, _
                    ByVal VerifyViaEDC As Boolean, _
                    ByVal ID As Integer, _
                    ByVal Description As String, _
                    ByVal AdditionalDetailType As Short, _
                    ByVal PrinterValidation As Boolean, _
                    ByVal ValidationLine1 As String, _
                    ByVal ValidationLine2 As String, _
                    ByVal ValidationLine3 As String, _
                    ByVal GLAccount As String, _
                    ByVal ScanCode As Short, _
                    ByVal RoundToValue As Decimal, _
                    ByVal Code As String, _
                    ByVal MaximumAmount As Decimal, _
                    ByVal DoNotPopCashDrawer As Boolean, _
                    ByVal CurrencyID As Integer, _
                    ByVal DisplayOrder As Integer, _
                    ByVal ValidationMask As String, _
                    ByVal SignatureRequired As Boolean, _
                    ByVal AllowMultipleEntries As Boolean, _
                    ByVal DebitSurcharge As Decimal, _
                    ByVal SupportCashBack As Boolean, _
                    ByVal CashBackLimit As Decimal, _
                    ByVal CashBackFee As Decimal, _
                    ByVal Inactive As Boolean) As clsDrTender
            Dim rowTender As clsDrTender = CType(Me.NewRow, clsDrTender)
            ' Values go by position, so this order must match the order of Columns.Add in
            ' InitClass. Nothing sits at index 16 for DBTimeStamp, which leaves it DBNull.
            Dim columnValuesArray() As Object = New Object() {HQID, PreventOverTendering, VerificationType, VerifyViaEDC, ID, Description, AdditionalDetailType, PrinterValidation, ValidationLine1, ValidationLine2, ValidationLine3, GLAccount, ScanCode, RoundToValue, Code, MaximumAmount, Nothing, DoNotPopCashDrawer, CurrencyID, DisplayOrder, ValidationMask, SignatureRequired, AllowMultipleEntries, DebitSurcharge, SupportCashBack, CashBackLimit, CashBackFee, Inactive}
            rowTender.ItemArray = columnValuesArray
            Me.Rows.Add(rowTender)
            Return rowTender
        End Function

        ''' <summary>
        ''' InitVars rebinds the column fields to the clone's own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtTender = CType(MyBase.Clone, clsDtTender)
            cln.InitVars()
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtTender
        End Function

        ''' <summary>
        ''' Looks columns up by name. A missing column leaves its field Nothing, and the typed
        ''' accessors for it then fail.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcHQID = MyBase.Columns("HQID")
            Me.m_dcPreventOverTendering = MyBase.Columns("PreventOverTendering")
            Me.m_dcVerificationType = MyBase.Columns("VerificationType")
            Me.m_dcVerifyViaEDC = MyBase.Columns("VerifyViaEDC")
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcDescription = MyBase.Columns("Description")
            Me.m_dcAdditionalDetailType = MyBase.Columns("AdditionalDetailType")
            Me.m_dcPrinterValidation = MyBase.Columns("PrinterValidation")
            Me.m_dcValidationLine1 = MyBase.Columns("ValidationLine1")
            Me.m_dcValidationLine2 = MyBase.Columns("ValidationLine2")
            Me.m_dcValidationLine3 = MyBase.Columns("ValidationLine3")
            Me.m_dcGLAccount = MyBase.Columns("GLAccount")
            Me.m_dcScanCode = MyBase.Columns("ScanCode")
            Me.m_dcRoundToValue = MyBase.Columns("RoundToValue")
            Me.m_dcCode = MyBase.Columns("Code")
            Me.m_dcMaximumAmount = MyBase.Columns("MaximumAmount")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcDoNotPopCashDrawer = MyBase.Columns("DoNotPopCashDrawer")
            Me.m_dcCurrencyID = MyBase.Columns("CurrencyID")
            Me.m_dcDisplayOrder = MyBase.Columns("DisplayOrder")
            Me.m_dcValidationMask = MyBase.Columns("ValidationMask")
            Me.m_dcSignatureRequired = MyBase.Columns("SignatureRequired")
            Me.m_dcAllowMultipleEntries = MyBase.Columns("AllowMultipleEntries")
            Me.m_dcDebitSurcharge = MyBase.Columns("DebitSurcharge")
            Me.m_dcSupportCashBack = MyBase.Columns("SupportCashBack")
            Me.m_dcCashBackLimit = MyBase.Columns("CashBackLimit")
            Me.m_dcCashBackFee = MyBase.Columns("CashBackFee")
            Me.m_dcInactive = MyBase.Columns("Inactive")
        End Sub

        ''' <summary>
        ''' Column names and order follow the table's SELECT lists, so Fill finds every column
        ''' here and adds none of its own. Only DBTimeStamp accept DBNull.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcHQID = New DataColumn("HQID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcHQID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcHQID)
            Me.m_dcPreventOverTendering = New DataColumn("PreventOverTendering", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcPreventOverTendering.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPreventOverTendering)
            Me.m_dcVerificationType = New DataColumn("VerificationType", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcVerificationType.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcVerificationType)
            Me.m_dcVerifyViaEDC = New DataColumn("VerifyViaEDC", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcVerifyViaEDC.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcVerifyViaEDC)
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcDescription = New DataColumn("Description", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcDescription.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDescription)
            Me.m_dcAdditionalDetailType = New DataColumn("AdditionalDetailType", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            Me.m_dcAdditionalDetailType.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAdditionalDetailType)
            Me.m_dcPrinterValidation = New DataColumn("PrinterValidation", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcPrinterValidation.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPrinterValidation)
            Me.m_dcValidationLine1 = New DataColumn("ValidationLine1", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcValidationLine1.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcValidationLine1)
            Me.m_dcValidationLine2 = New DataColumn("ValidationLine2", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcValidationLine2.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcValidationLine2)
            Me.m_dcValidationLine3 = New DataColumn("ValidationLine3", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcValidationLine3.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcValidationLine3)
            Me.m_dcGLAccount = New DataColumn("GLAccount", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcGLAccount.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcGLAccount)
            Me.m_dcScanCode = New DataColumn("ScanCode", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            Me.m_dcScanCode.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcScanCode)
            Me.m_dcRoundToValue = New DataColumn("RoundToValue", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcRoundToValue.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcRoundToValue)
            Me.m_dcCode = New DataColumn("Code", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcCode.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCode)
            Me.m_dcMaximumAmount = New DataColumn("MaximumAmount", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcMaximumAmount.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcMaximumAmount)
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcDoNotPopCashDrawer = New DataColumn("DoNotPopCashDrawer", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcDoNotPopCashDrawer.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDoNotPopCashDrawer)
            Me.m_dcCurrencyID = New DataColumn("CurrencyID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcCurrencyID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCurrencyID)
            Me.m_dcDisplayOrder = New DataColumn("DisplayOrder", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcDisplayOrder.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDisplayOrder)
            Me.m_dcValidationMask = New DataColumn("ValidationMask", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcValidationMask.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcValidationMask)
            Me.m_dcSignatureRequired = New DataColumn("SignatureRequired", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcSignatureRequired.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcSignatureRequired)
            Me.m_dcAllowMultipleEntries = New DataColumn("AllowMultipleEntries", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcAllowMultipleEntries.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAllowMultipleEntries)
            Me.m_dcDebitSurcharge = New DataColumn("DebitSurcharge", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcDebitSurcharge.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDebitSurcharge)
            Me.m_dcSupportCashBack = New DataColumn("SupportCashBack", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcSupportCashBack.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcSupportCashBack)
            Me.m_dcCashBackLimit = New DataColumn("CashBackLimit", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcCashBackLimit.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCashBackLimit)
            Me.m_dcCashBackFee = New DataColumn("CashBackFee", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcCashBackFee.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCashBackFee)
            Me.m_dcInactive = New DataColumn("Inactive", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcInactive.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcInactive)
        End Sub

        Public Function NewTenderRow() As clsDrTender
            Return CType(Me.NewRow, clsDrTender)
        End Function

        ''' <summary>
        ''' Makes every row this table creates, Fill's rows included, a clsDrTender.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New clsDrTender(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrTender)
        End Function

        ''' <summary>
        ''' The base handler runs first, then the typed event carries the same row and action.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent TenderRowChanged(Me, New clsDtTenderRowChangeEventArgs(CType(e.Row, clsDrTender), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent TenderRowChanging(Me, New clsDtTenderRowChangeEventArgs(CType(e.Row, clsDrTender), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent TenderRowDeleted(Me, New clsDtTenderRowChangeEventArgs(CType(e.Row, clsDrTender), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent TenderRowDeleting(Me, New clsDtTenderRowChangeEventArgs(CType(e.Row, clsDrTender), e.Action))
        End Sub

        ''' <summary>
        ''' Remove drops the row outright. No deleted row is left behind for change tracking, unlike
        ''' DataRow.Delete.
        ''' </summary>
        Public Sub RemoveTenderRow(ByVal row As clsDrTender)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub TenderRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtTenderRowChangeEventArgs)

    End Class

#End Region

#Region " clsDrTender constructor and first columns "

    Partial Friend Class clsDrTender

        ''' <summary>
        ''' The row caches its table for the column lookups in the properties. NewRowFromBuilder
        ''' ensures the table is always clsDtTender.
        ''' </summary>
        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtTender = CType(Me.Table, clsDtTender)
        End Sub

        Public Property HQID() As Integer
            Get
                Return CInt(Me(m_dtTender.HQIDColumn))
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtTender.HQIDColumn) = Value
            End Set
        End Property

        Public Property PreventOverTendering() As Boolean
            Get
                Return CBool(Me(m_dtTender.PreventOverTenderingColumn))
            End Get
            Set(ByVal Value As Boolean)
                Me(m_dtTender.PreventOverTenderingColumn) = Value
            End Set
        End Property

        Public Property VerificationType() As Integer
            Get
                Return CInt(Me(m_dtTender.VerificationTypeColumn))
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtTender.VerificationTypeColumn) = Value
            End Set
        End Property

        Public Property VerifyViaEDC() As Boolean
            Get
                Return CBool(Me(m_dtTender.VerifyViaEDCColumn))
            End Get
            Set(ByVal Value As Boolean)
                Me(m_dtTender.VerifyViaEDCColumn) = Value
            End Set
        End Property

        Public Property ID() As Integer
            Get
                Return CInt(Me(m_dtTender.IDColumn))
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtTender.IDColumn) = Value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return CStr(Me(m_dtTender.DescriptionColumn))
            End Get
            Set(ByVal Value As String)
                Me(m_dtTender.DescriptionColumn) = Value
            End Set
        End Property

        Public Property AdditionalDetailType() As Short
            Get
                Return CShort(Me(m_dtTender.AdditionalDetailTypeColumn))
            End Get
            Set(ByVal Value As Short)
                Me(m_dtTender.AdditionalDetailTypeColumn) = Value
            End Set
        End Property

        Public Property PrinterValidation() As Boolean
            Get
                Return CBool(Me(m_dtTender.PrinterValidationColumn))
            End Get
            Set(ByVal Value As Boolean)
                Me(m_dtTender.PrinterValidationColumn) = Value
            End Set
        End Property

        Public Property ValidationLine1() As String
            Get
                Return CStr(Me(m_dtTender.ValidationLine1Column))
            End Get
            Set(ByVal Value As String)
                Me(m_dtTender.ValidationLine1Column) = Value
            End Set
        End Property

        Public Property ValidationLine2() As String
            Get
                Return CStr(Me(m_dtTender.ValidationLine2Column))
            End Get
            Set(ByVal Value As String)
                Me(m_dtTender.ValidationLine2Column) = Value
            End Set
        End Property

        Public Property ValidationLine3() As String
            Get
                Return CStr(Me(m_dtTender.ValidationLine3Column))
            End Get
            Set(ByVal Value As String)
                Me(m_dtTender.ValidationLine3Column) = Value
            End Set
        End Property
    End Class

#End Region

End Class
