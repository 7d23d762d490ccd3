Partial Friend NotInheritable Class clsDbRegister

    Partial Friend Class clsDtRegister

        ''' <summary>
        ''' Declares no columns: Fill adds them from the SELECT list, and the column properties
        ''' find them by name.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "Register"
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

        Public ReadOnly Property DescriptionColumn() As DataColumn
            Get
                Return Me.Columns("Description")
            End Get
        End Property

        Public ReadOnly Property PoleDisplayEnabledColumn() As DataColumn
            Get
                Return Me.Columns("PoleDisplayEnabled")
            End Get
        End Property

        Public ReadOnly Property Receipt2IDColumn() As DataColumn
            Get
                Return Me.Columns("Receipt2ID")
            End Get
        End Property

        Public ReadOnly Property ScaleEnabledColumn() As DataColumn
            Get
                Return Me.Columns("ScaleEnabled")
            End Get
        End Property

        Public ReadOnly Property ScaleTimeoutColumn() As DataColumn
            Get
                Return Me.Columns("ScaleTimeout")
            End Get
        End Property

        Public ReadOnly Property ScannerEnabledColumn() As DataColumn
            Get
                Return Me.Columns("ScannerEnabled")
            End Get
        End Property

        Public ReadOnly Property ZZBatchNumberColumn() As DataColumn
            Get
                Return Me.Columns("ZZBatchNumber")
            End Get
        End Property

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.Columns("ID")
            End Get
        End Property

        Public ReadOnly Property NumberColumn() As DataColumn
            Get
                Return Me.Columns("Number")
            End Get
        End Property

        Public ReadOnly Property CurrentBatchNumberColumn() As DataColumn
            Get
                Return Me.Columns("CurrentBatchNumber")
            End Get
        End Property

        Public ReadOnly Property Receipt1IDColumn() As DataColumn
            Get
                Return Me.Columns("Receipt1ID")
            End Get
        End Property

        Public ReadOnly Property PoleDisplayMessageIDColumn() As DataColumn
            Get
                Return Me.Columns("PoleDisplayMessageID")
            End Get
        End Property

        Public ReadOnly Property Printer1NameColumn() As DataColumn
            Get
                Return Me.Columns("Printer1Name")
            End Get
        End Property

        Public ReadOnly Property Printer1OptionsColumn() As DataColumn
            Get
                Return Me.Columns("Printer1Options")
            End Get
        End Property

        Public ReadOnly Property Printer2NameColumn() As DataColumn
            Get
                Return Me.Columns("Printer2Name")
            End Get
        End Property

        Public ReadOnly Property Printer2OptionsColumn() As DataColumn
            Get
                Return Me.Columns("Printer2Options")
            End Get
        End Property

        Public ReadOnly Property ChannelIDColumn() As DataColumn
            Get
                Return Me.Columns("ChannelID")
            End Get
        End Property

        Public ReadOnly Property NetDisplayEnabledColumn() As DataColumn
            Get
                Return Me.Columns("NetDisplayEnabled")
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.Columns("DBTimeStamp")
            End Get
        End Property

        Public ReadOnly Property DefaultPriceLevelColumn() As DataColumn
            Get
                Return Me.Columns("DefaultPriceLevel")
            End Get
        End Property

        Public ReadOnly Property PoleDisplayNameColumn() As DataColumn
            Get
                Return Me.Columns("PoleDisplayName")
            End Get
        End Property

        Public ReadOnly Property ScaleNameColumn() As DataColumn
            Get
                Return Me.Columns("ScaleName")
            End Get
        End Property

        Public ReadOnly Property ScannerNameColumn() As DataColumn
            Get
                Return Me.Columns("ScannerName")
            End Get
        End Property

        Public ReadOnly Property Printer1TypeColumn() As DataColumn
            Get
                Return Me.Columns("Printer1Type")
            End Get
        End Property

        Public ReadOnly Property Printer2TypeColumn() As DataColumn
            Get
                Return Me.Columns("Printer2Type")
            End Get
        End Property

        Public ReadOnly Property CashDrawer1NameColumn() As DataColumn
            Get
                Return Me.Columns("CashDrawer1Name")
            End Get
        End Property

        Public ReadOnly Property CashDrawer1EnabledColumn() As DataColumn
            Get
                Return Me.Columns("CashDrawer1Enabled")
            End Get
        End Property

        Public ReadOnly Property CashDrawer1WaitForCloseColumn() As DataColumn
            Get
                Return Me.Columns("CashDrawer1WaitForClose")
            End Get
        End Property

        Public ReadOnly Property CashDrawer1OpenTimeoutColumn() As DataColumn
            Get
                Return Me.Columns("CashDrawer1OpenTimeout")
            End Get
        End Property

        Public ReadOnly Property CashDrawer2NameColumn() As DataColumn
            Get
                Return Me.Columns("CashDrawer2Name")
            End Get
        End Property

        Public ReadOnly Property CashDrawer2EnabledColumn() As DataColumn
            Get
                Return Me.Columns("CashDrawer2Enabled")
            End Get
        End Property

        Public ReadOnly Property CashDrawer2WaitForCloseColumn() As DataColumn
            Get
                Return Me.Columns("CashDrawer2WaitForClose")
            End Get
        End Property

        Public ReadOnly Property CashDrawer2OpenTimeoutColumn() As DataColumn
            Get
                Return Me.Columns("CashDrawer2OpenTimeout")
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return Me.Columns("StoreID")
            End Get
        End Property

        Public ReadOnly Property MICRNameColumn() As DataColumn
            Get
                Return Me.Columns("MICRName")
            End Get
        End Property

        Public ReadOnly Property MICREnabledColumn() As DataColumn
            Get
                Return Me.Columns("MICREnabled")
            End Get
        End Property

        Public ReadOnly Property MICRTimeoutColumn() As DataColumn
            Get
                Return Me.Columns("MICRTimeout")
            End Get
        End Property

        Public ReadOnly Property MSRNameColumn() As DataColumn
            Get
                Return Me.Columns("MSRName")
            End Get
        End Property

        Public ReadOnly Property MSREnabledColumn() As DataColumn
            Get
                Return Me.Columns("MSREnabled")
            End Get
        End Property

        Public ReadOnly Property SignatureCaptureNameColumn() As DataColumn
            Get
                Return Me.Columns("SignatureCaptureName")
            End Get
        End Property

        Public ReadOnly Property SignatureCaptureEnabledColumn() As DataColumn
            Get
                Return Me.Columns("SignatureCaptureEnabled")
            End Get
        End Property

        Public ReadOnly Property SignatureCaptureFormNameColumn() As DataColumn
            Get
                Return Me.Columns("SignatureCaptureFormName")
            End Get
        End Property

        Public ReadOnly Property TouchScreenEnabledColumn() As DataColumn
            Get
                Return Me.Columns("TouchScreenEnabled")
            End Get
        End Property

        Public ReadOnly Property KeyboardIDColumn() As DataColumn
            Get
                Return Me.Columns("KeyboardID")
            End Get
        End Property

        Public ReadOnly Property DefaultServiceIDColumn() As DataColumn
            Get
                Return Me.Columns("DefaultServiceID")
            End Get
        End Property

        Public ReadOnly Property PINPadEnabledColumn() As DataColumn
            Get
                Return Me.Columns("PINPadEnabled")
            End Get
        End Property

        Public ReadOnly Property PINPadNameColumn() As DataColumn
            Get
                Return Me.Columns("PINPadName")
            End Get
        End Property

        Public ReadOnly Property PINPadSystemColumn() As DataColumn
            Get
                Return Me.Columns("PINPadSystem")
            End Get
        End Property

        Public ReadOnly Property TransactionHostColumn() As DataColumn
            Get
                Return Me.Columns("TransactionHost")
            End Get
        End Property

        Public ReadOnly Property RealTimeSigCapColumn() As DataColumn
            Get
                Return Me.Columns("RealTimeSigCap")
            End Get
        End Property

        Public ReadOnly Property Printer1GiftOptionsColumn() As DataColumn
            Get
                Return Me.Columns("Printer1GiftOptions")
            End Get
        End Property

        Public ReadOnly Property Printer2GiftOptionsColumn() As DataColumn
            Get
                Return Me.Columns("Printer2GiftOptions")
            End Get
        End Property

        Public ReadOnly Property POSTaskpadColumn() As DataColumn
            Get
                Return Me.Columns("POSTaskpad")
            End Get
        End Property

        ''' <summary>
        ''' The column properties look their columns up by name on each call, so there is no
        ''' column field to rebind here.
        ''' </summary>
        Friend Sub InitVars()
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrRegister(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrRegister)
        End Function

    End Class

End Class
