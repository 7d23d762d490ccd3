Partial Friend NotInheritable Class clsDbPriceRounding
    
    Partial Friend Class clsDtPriceRounding
        Inherits Global.System.Data.TypedTableBase(Of clsDrPriceRounding)
        
        Private m_dcID As Global.System.Data.DataColumn
        
        Private m_dcHQID As Global.System.Data.DataColumn
        
        Private m_dcPriceFrom As Global.System.Data.DataColumn
        
        Private m_dcPriceTo As Global.System.Data.DataColumn
        
        Private m_dcUseMultipleOfRule As Global.System.Data.DataColumn
        
        Private m_dcMultipleOf As Global.System.Data.DataColumn
        
        Private m_dcUseEndsInRule As Global.System.Data.DataColumn
        
        Private m_dcEndsIn As Global.System.Data.DataColumn
        
        Private m_dcDBTimeStamp As Global.System.Data.DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "PriceRounding"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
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
        
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public ReadOnly Property IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property
        
        Public ReadOnly Property HQIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcHQID
            End Get
        End Property
        
        Public ReadOnly Property PriceFromColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcPriceFrom
            End Get
        End Property
        
        Public ReadOnly Property PriceToColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcPriceTo
            End Get
        End Property
        
        Public ReadOnly Property UseMultipleOfRuleColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcUseMultipleOfRule
            End Get
        End Property
        
        Public ReadOnly Property MultipleOfColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcMultipleOf
            End Get
        End Property
        
        Public ReadOnly Property UseEndsInRuleColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcUseEndsInRule
            End Get
        End Property
        
        Public ReadOnly Property EndsInColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcEndsIn
            End Get
        End Property
        
        Public ReadOnly Property DBTimeStampColumn() As Global.System.Data.DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property
        
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrPriceRounding
            Get
                Return CType(Me.Rows(index),clsDrPriceRounding)
            End Get
        End Property
        
        Public Event PriceRoundingRowChanging As PriceRoundingRowChangeEventHandler
        
        Public Event PriceRoundingRowChanged As PriceRoundingRowChangeEventHandler
        
        Public Event PriceRoundingRowDeleting As PriceRoundingRowChangeEventHandler
        
        Public Event PriceRoundingRowDeleted As PriceRoundingRowChangeEventHandler
        
        Public Overloads Sub AddPriceRoundingRow(ByVal row As clsDrPriceRounding)
            Me.Rows.Add(row)
        End Sub
        
        Public Overloads Function AddPriceRoundingRow(ByVal ID As Integer, ByVal HQID As Integer, ByVal PriceFrom As Decimal, ByVal PriceTo As Decimal, ByVal UseMultipleOfRule As Boolean, ByVal MultipleOf As Decimal, ByVal UseEndsInRule As Boolean, ByVal EndsIn As Decimal) As clsDrPriceRounding
            Dim rowclsDrPriceRounding As clsDrPriceRounding = CType(Me.NewRow,clsDrPriceRounding)
            Dim columnValuesArray() As Object = New Object() {ID, HQID, PriceFrom, PriceTo, UseMultipleOfRule, MultipleOf, UseEndsInRule, EndsIn}
            rowclsDrPriceRounding.ItemArray = columnValuesArray
            Me.Rows.Add(rowclsDrPriceRounding)
            Return rowclsDrPriceRounding
        End Function
        
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As clsDtPriceRounding = CType(MyBase.Clone,clsDtPriceRounding)
            cln.InitVars
            Return cln
        End Function
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New clsDtPriceRounding
        End Function
        
        Friend Sub InitVars()
            Me.m_dcID = Me.Columns("ID")
            Me.m_dcHQID = Me.Columns("HQID")
            Me.m_dcPriceFrom = Me.Columns("PriceFrom")
            Me.m_dcPriceTo = Me.Columns("PriceTo")
            Me.m_dcUseMultipleOfRule = Me.Columns("UseMultipleOfRule")
            Me.m_dcMultipleOf = Me.Columns("MultipleOf")
            Me.m_dcUseEndsInRule = Me.Columns("UseEndsInRule")
            Me.m_dcEndsIn = Me.Columns("EndsIn")
            Me.m_dcDBTimeStamp = Me.Columns("DBTimeStamp")
        End Sub
        
        Private Sub InitClass()
            Me.m_dcID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = false
            Me.Columns.Add(Me.m_dcID)
            Me.m_dcHQID = New Global.System.Data.DataColumn("HQID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcHQID.AllowDBNull = false
            Me.Columns.Add(Me.m_dcHQID)
            Me.m_dcPriceFrom = New Global.System.Data.DataColumn("PriceFrom", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcPriceFrom.AllowDBNull = false
            Me.Columns.Add(Me.m_dcPriceFrom)
            Me.m_dcPriceTo = New Global.System.Data.DataColumn("PriceTo", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcPriceTo.AllowDBNull = false
            Me.Columns.Add(Me.m_dcPriceTo)
            Me.m_dcUseMultipleOfRule = New Global.System.Data.DataColumn("UseMultipleOfRule", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcUseMultipleOfRule.AllowDBNull = false
            Me.Columns.Add(Me.m_dcUseMultipleOfRule)
            Me.m_dcMultipleOf = New Global.System.Data.DataColumn("MultipleOf", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcMultipleOf.AllowDBNull = false
            Me.Columns.Add(Me.m_dcMultipleOf)
            Me.m_dcUseEndsInRule = New Global.System.Data.DataColumn("UseEndsInRule", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcUseEndsInRule.AllowDBNull = false
            Me.Columns.Add(Me.m_dcUseEndsInRule)
            Me.m_dcEndsIn = New Global.System.Data.DataColumn("EndsIn", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcEndsIn.AllowDBNull = false
            Me.Columns.Add(Me.m_dcEndsIn)
            Me.m_dcDBTimeStamp = New Global.System.Data.DataColumn("DBTimeStamp", GetType(Byte()), Nothing, Global.System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = true
            Me.Columns.Add(Me.m_dcDBTimeStamp)
        End Sub
        
        Public Function NewPriceRoundingRow() As clsDrPriceRounding
            Return CType(Me.NewRow,clsDrPriceRounding)
        End Function
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New clsDrPriceRounding(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(clsDrPriceRounding)
        End Function
        
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent PriceRoundingRowChanged(Me, New clsDtPriceRoundingRowChangeEventArgs(CType(e.Row,clsDrPriceRounding), e.Action))
        End Sub
        
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent PriceRoundingRowChanging(Me, New clsDtPriceRoundingRowChangeEventArgs(CType(e.Row,clsDrPriceRounding), e.Action))
        End Sub
        
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent PriceRoundingRowDeleted(Me, New clsDtPriceRoundingRowChangeEventArgs(CType(e.Row,clsDrPriceRounding), e.Action))
        End Sub
        
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent PriceRoundingRowDeleting(Me, New clsDtPriceRoundingRowChangeEventArgs(CType(e.Row,clsDrPriceRounding), e.Action))
        End Sub
        
        Public Sub RemovePriceRoundingRow(ByVal row As clsDrPriceRounding)
            Me.Rows.Remove(row)
        End Sub
        
        Public Delegate Sub PriceRoundingRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtPriceRoundingRowChangeEventArgs)
        
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Friend Class clsDrPriceRounding
        Inherits Global.System.Data.DataRow
        
        Private m_dtPriceRounding As clsDtPriceRounding
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtPriceRounding = CType(Me.Table,clsDtPriceRounding)
        End Sub
        
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtPriceRounding.IDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtPriceRounding.IDColumn) = value
            End Set
        End Property
        
        Public Property HQID() As Integer
            Get
                Return CType(Me(Me.m_dtPriceRounding.HQIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtPriceRounding.HQIDColumn) = value
            End Set
        End Property
        
        Public Property PriceFrom() As Decimal
            Get
                Return CType(Me(Me.m_dtPriceRounding.PriceFromColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtPriceRounding.PriceFromColumn) = value
            End Set
        End Property
        
        Public Property PriceTo() As Decimal
            Get
                Return CType(Me(Me.m_dtPriceRounding.PriceToColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtPriceRounding.PriceToColumn) = value
            End Set
        End Property
        
        Public Property UseMultipleOfRule() As Boolean
            Get
                Return CType(Me(Me.m_dtPriceRounding.UseMultipleOfRuleColumn),Boolean)
            End Get
            Set
                Me(Me.m_dtPriceRounding.UseMultipleOfRuleColumn) = value
            End Set
        End Property
        
        Public Property MultipleOf() As Decimal
            Get
                Return CType(Me(Me.m_dtPriceRounding.MultipleOfColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtPriceRounding.MultipleOfColumn) = value
            End Set
        End Property
        
        Public Property UseEndsInRule() As Boolean
            Get
                Return CType(Me(Me.m_dtPriceRounding.UseEndsInRuleColumn),Boolean)
            End Get
            Set
                Me(Me.m_dtPriceRounding.UseEndsInRuleColumn) = value
            End Set
        End Property
        
        Public Property EndsIn() As Decimal
            Get
                Return CType(Me(Me.m_dtPriceRounding.EndsInColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtPriceRounding.EndsInColumn) = value
            End Set
        End Property
        
        Public Property DBTimeStamp() As Byte()
            Get
                Try 
                    Return CType(Me(Me.m_dtPriceRounding.DBTimeStampColumn),Byte())
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.m_dtPriceRounding.DBTimeStampColumn) = value
            End Set
        End Property
        
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtPriceRounding.DBTimeStampColumn)
        End Function
        
        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtPriceRounding.DBTimeStampColumn) = Global.System.Convert.DBNull
        End Sub
        
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtPriceRoundingRowChangeEventArgs
        Inherits Global.System.EventArgs
        
        Private eventRow As clsDrPriceRounding
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As clsDrPriceRounding, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row() As clsDrPriceRounding
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
        
    End Class
    
End Class
