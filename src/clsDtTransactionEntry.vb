Partial Friend NotInheritable Class clsDbTransactionEntry

	Partial Friend Class clsDtTransactionEntry

		Public Sub New()
			MyBase.New()
			Me.TableName = "TransactionEntry"
			Me.BeginInit()
			Me.InitClass()
			Me.EndInit()
		End Sub

		''' <summary>
		''' Takes only the table-level settings of a table read back from a schema; its columns and
		''' rows come later from Merge, and InitVars binds the column fields then. The source table
		''' must belong to a DataSet.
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

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
			Me.InitVars()
		End Sub

		Public ReadOnly Property CommissionColumn() As DataColumn
			Get
				Return Me.m_dcCommission
			End Get
		End Property

		Public ReadOnly Property CostColumn() As DataColumn
			Get
				Return Me.m_dcCost
			End Get
		End Property

		Public ReadOnly Property FullPriceColumn() As DataColumn
			Get
				Return Me.m_dcFullPrice
			End Get
		End Property

		Public ReadOnly Property StoreIDColumn() As DataColumn
			Get
				Return Me.m_dcStoreID
			End Get
		End Property

		Public ReadOnly Property IDColumn() As DataColumn
			Get
				Return Me.m_dcID
			End Get
		End Property

		Public ReadOnly Property TransactionNumberColumn() As DataColumn
			Get
				Return Me.m_dcTransactionNumber
			End Get
		End Property

		Public ReadOnly Property ItemIDColumn() As DataColumn
			Get
				Return Me.m_dcItemID
			End Get
		End Property

		Public ReadOnly Property PriceColumn() As DataColumn
			Get
				Return Me.m_dcPrice
			End Get
		End Property

		Public ReadOnly Property PriceSourceColumn() As DataColumn
			Get
				Return Me.m_dcPriceSource
			End Get
		End Property

		Public ReadOnly Property QuantityColumn() As DataColumn
			Get
				Return Me.m_dcQuantity
			End Get
		End Property

		Public ReadOnly Property SalesRepIDColumn() As DataColumn
			Get
				Return Me.m_dcSalesRepID
			End Get
		End Property

		Public ReadOnly Property TaxableColumn() As DataColumn
			Get
				Return Me.m_dcTaxable
			End Get
		End Property

	End Class

End Class

''' <summary>
''' Holds the single TransactionEntry table, so Fill(ds, "TransactionEntry") loads typed rows into it.
''' </summary>
Friend Class clsDsTransactionEntry
	Inherits DataSet

	Private dtTransactionEntry As clsDbTransactionEntry.clsDtTransactionEntry

	Public Sub New()
		MyBase.New()
		Me.DataSetName = "TransactionEntry"
		Me.dtTransactionEntry = New clsDbTransactionEntry.clsDtTransactionEntry()
		MyBase.Tables.Add(Me.dtTransactionEntry)
	End Sub

End Class
