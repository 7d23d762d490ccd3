' Holds ShippingService records in memory as a typed DataTable whose rows are clsDrShippingService
' objects. Each column is reached through a cached DataColumn field, which InitVars fills by
' looking the column up by name, so the public ...Column properties only work once the table holds
' those columns and InitVars has run over them. The deserialization constructor and Clone both
' call InitVars for that reason, while the parameterless constructor runs InitClass inside a
' BeginInit/EndInit pair. Rows enter either ready-made or built from 38 field values in column
' order through AddShippingServiceRow, and are read back with the typed Item indexer.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend Class clsDbShippingService
    Partial Friend Class clsDtShippingService
        Inherits TypedTableBase(Of clsDrShippingService)

        ''' <summary>
        ''' The name is set before initialization so the table is called "ShippingService" from the
        ''' start; InitClass runs between BeginInit and EndInit, which DataTable treats as one
        ''' initialization phase.
        ''' </summary>
        Public Sub New()
            Me.TableName = "ShippingService"
            Me.BeginInit()
            InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings from another table, not its columns or rows, and does
        ''' not call InitVars, so the ...Column properties stay Nothing until columns are added and
        ''' InitVars is called. The source table must belong to a DataSet, since its DataSet is read
        ''' in each comparison; with none, a NullReferenceException is thrown.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            Me.TableName = table.TableName
            ' Case sensitivity, locale and namespace are copied only where the source table
            ' overrides its DataSet's value; otherwise this table keeps following whatever DataSet
            ' it joins.
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then Me.CaseSensitive = table.CaseSensitive
            ' Locales are compared by their names through ToString, for example "en-US" against
            ' "de-DE", rather than by reference.
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then Me.Locale = table.Locale
            If (table.Namespace <> table.DataSet.Namespace) Then Me.Namespace = table.Namespace
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        ''' <summary>
        ''' The base constructor restores the serialized schema and rows; InitVars then binds the
        ''' cached column fields to the restored columns so the ...Column properties work on the new
        ''' instance.
        ''' </summary>
        Protected Sub New( _
          ByVal info As Runtime.Serialization.SerializationInfo, _
          ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            InitVars()
        End Sub

#Region "Properties"
        ''' <summary>
        ''' Each ...Column property returns the field cached by InitVars and does no lookup of its
        ''' own, so it returns Nothing if InitVars has not run or found no column of that name.
        ''' </summary>
        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property CarrierIDColumn() As DataColumn
            Get
                Return Me.m_dcCarrierID
            End Get
        End Property

        Public ReadOnly Property NameColumn() As DataColumn
            Get
                Return Me.m_dcName
            End Get
        End Property

        Public ReadOnly Property ChargeByWeightColumn() As DataColumn
            Get
                Return Me.m_dcChargeByWeight
            End Get
        End Property

        Public ReadOnly Property InterpolateColumn() As DataColumn
            Get
                Return Me.m_dcInterpolate
            End Get
        End Property

        Public ReadOnly Property Value1Column() As DataColumn
            Get
                Return Me.m_dcValue1
            End Get
        End Property

        Public ReadOnly Property Charge1Column() As DataColumn
            Get
                Return Me.m_dcCharge1
            End Get
        End Property

        Public ReadOnly Property Value2Column() As DataColumn
            Get
                Return Me.m_dcValue2
            End Get
        End Property

        Public ReadOnly Property Charge2Column() As DataColumn
            Get
                Return Me.m_dcCharge2
            End Get
        End Property

        Public ReadOnly Property Value3Column() As DataColumn
            Get
                Return Me.m_dcValue3
            End Get
        End Property

        Public ReadOnly Property Charge3Column() As DataColumn
            Get
                Return Me.m_dcCharge3
            End Get
        End Property

        Public ReadOnly Property Value4Column() As DataColumn
            Get
                Return Me.m_dcValue4
            End Get
        End Property

        Public ReadOnly Property Charge4Column() As DataColumn
            Get
                Return Me.m_dcCharge4
            End Get
        End Property

        Public ReadOnly Property Value5Column() As DataColumn
            Get
                Return Me.m_dcValue5
            End Get
        End Property

        Public ReadOnly Property Charge5Column() As DataColumn
            Get
                Return Me.m_dcCharge5
            End Get
        End Property

        Public ReadOnly Property Value6Column() As DataColumn
            Get
                Return Me.m_dcValue6
            End Get
        End Property

        Public ReadOnly Property Charge6Column() As DataColumn
            Get
                Return Me.m_dcCharge6
            End Get
        End Property

        Public ReadOnly Property Value7Column() As DataColumn
            Get
                Return Me.m_dcValue7
            End Get
        End Property

        Public ReadOnly Property Charge7Column() As DataColumn
            Get
                Return Me.m_dcCharge7
            End Get
        End Property

        Public ReadOnly Property Value8Column() As DataColumn
            Get
                Return Me.m_dcValue8
            End Get
        End Property

        Public ReadOnly Property Charge8Column() As DataColumn
            Get
                Return Me.m_dcCharge8
            End Get
        End Property

        Public ReadOnly Property Value9Column() As DataColumn
            Get
                Return Me.m_dcValue9
            End Get
        End Property

        Public ReadOnly Property Charge9Column() As DataColumn
            Get
                Return Me.m_dcCharge9
            End Get
        End Property

        Public ReadOnly Property Value10Column() As DataColumn
            Get
                Return Me.m_dcValue10
            End Get
        End Property

        Public ReadOnly Property Charge10Column() As DataColumn
            Get
                Return Me.m_dcCharge10
            End Get
        End Property

        Public ReadOnly Property Value11Column() As DataColumn
            Get
                Return Me.m_dcValue11
            End Get
        End Property

        Public ReadOnly Property Charge11Column() As DataColumn
            Get
                Return Me.m_dcCharge11
            End Get
        End Property

        Public ReadOnly Property Value12Column() As DataColumn
            Get
                Return Me.m_dcValue12
            End Get
        End Property

        Public ReadOnly Property Charge12Column() As DataColumn
            Get
                Return Me.m_dcCharge12
            End Get
        End Property

        Public ReadOnly Property Value13Column() As DataColumn
            Get
                Return Me.m_dcValue13
            End Get
        End Property

        Public ReadOnly Property Charge13Column() As DataColumn
            Get
                Return Me.m_dcCharge13
            End Get
        End Property

        Public ReadOnly Property Value14Column() As DataColumn
            Get
                Return Me.m_dcValue14
            End Get
        End Property

        Public ReadOnly Property Charge14Column() As DataColumn
            Get
                Return Me.m_dcCharge14
            End Get
        End Property

        Public ReadOnly Property Value15Column() As DataColumn
            Get
                Return Me.m_dcValue15
            End Get
        End Property

        Public ReadOnly Property Charge15Column() As DataColumn
            Get
                Return Me.m_dcCharge15
            End Get
        End Property

        Public ReadOnly Property LastUpdatedColumn() As DataColumn
            Get
                Return Me.m_dcLastUpdated
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property HQIDColumn() As DataColumn
            Get
                Return Me.m_dcHQID
            End Get
        End Property

        Public ReadOnly Property CodeColumn() As DataColumn
            Get
                Return Me.m_dcCode
            End Get
        End Property

        ''' <summary>
        ''' Counts every row in the collection, including rows marked Deleted whose deletion has not
        ''' yet been accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the row at a zero-based index; an index outside 0 to Count - 1 throws, and a row
        ''' that is not a clsDrShippingService throws InvalidCastException.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As clsDrShippingService
            Get
                Return CType(Me.Rows(index), clsDrShippingService)
            End Get
        End Property
#End Region

#Region "Events"
#End Region

        ''' <summary>
        ''' The row must be a detached row made for this table, for example through NewRow; a row
        ''' that already belongs to a table throws ArgumentException.
        ''' </summary>
        Public Overloads Sub AddShippingServiceRow(ByVal row As clsDrShippingService)
            Me.Rows.Add(row)
        End Sub

        Public Overloads Function AddShippingServiceRow(ByVal ID As Integer, ByVal CarrierID As Integer, _
             ByVal Name As String, ByVal ChargeByWeight As Boolean, ByVal Interpolate As Boolean, _
             ByVal Value1 As Double, ByVal Charge1 As Decimal, ByVal Value2 As Double, _
             ByVal Charge2 As Decimal, ByVal Value3 As Double, ByVal Charge3 As Decimal, _
             ByVal Value4 As Double, ByVal Charge4 As Decimal, ByVal Value5 As Double, _
             ByVal Charge5 As Decimal, ByVal Value6 As Double, ByVal Charge6 As Decimal, _
             ByVal Value7 As Double, ByVal Charge7 As Decimal, ByVal Value8 As Double, _
             ByVal Charge8 As Decimal, ByVal Value9 As Double, ByVal Charge9 As Decimal, _
             ByVal Value10 As Double, ByVal Charge10 As Decimal, ByVal Value11 As Double, _
             ByVal Charge11 As Decimal, ByVal Value12 As Double, ByVal Charge12 As Decimal, _
             ByVal Value13 As Double, ByVal Charge13 As Decimal, ByVal Value14 As Double, _
             ByVal Charge14 As Decimal, ByVal Value15 As Double, ByVal Charge15 As Decimal, _
             ByVal LastUpdated As DateTime, ByVal HQID As Integer, ByVal Code As String) As clsDrShippingService
            ' NewRow returns a detached row carrying this table's schema; the cast expects the
            ' table to build clsDrShippingService rows.
            Dim rowclsDrShippingService As clsDrShippingService = CType(Me.NewRow, clsDrShippingService)
            ' The values must follow the column order exactly, 39 in all: ID, CarrierID, Name,
            ' ChargeByWeight, Interpolate, Value1/Charge1 through Value15/Charge15, then
            ' LastUpdated, DBTimeStamp, HQID, Code. DBTimeStamp gets Nothing, which ItemArray
            ' treats as no value given, so that column keeps its default.
            Dim columnValuesArray() As Object = New Object() {ID, CarrierID, Name, ChargeByWeight, _
                 Interpolate, Value1, Charge1, Value2, Charge2, Value3, Charge3, Value4, Charge4, _
                 Value5, Charge5, Value6, Charge6, Value7, Charge7, Value8, Charge8, Value9, Charge9, _
                 Value10, Charge10, Value11, Charge11, Value12, Charge12, Value13, Charge13, Value14, _
                 Charge14, Value15, Charge15, LastUpdated, Nothing, HQID, Code}
            ' Setting ItemArray converts each value to its column's type and checks it; an array
            ' with more entries than the table has columns throws ArgumentException.
            rowclsDrShippingService.ItemArray = columnValuesArray
            ' Adding the row checks the table's constraints and raises its row events; if a check
            ' fails an exception is thrown and the row is neither added nor returned.
            Me.Rows.Add(rowclsDrShippingService)
            Return rowclsDrShippingService
        End Function

        ''' <summary>
        ''' The clone carries the schema but no rows; InitVars runs again so the clone's cached
        ''' fields point at its own columns instead of being left unset.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtShippingService = CType(MyBase.Clone, clsDtShippingService)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' DataTable calls this whenever it needs a new empty table of the same kind, as in Clone,
        ''' so copies come back as clsDtShippingService rather than a plain DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtShippingService
        End Function

        ''' <summary>
        ''' Looks every column up by name in Columns; an absent name leaves its field Nothing
        ''' without any error, so this must run after the columns exist and again whenever the
        ''' column set is replaced.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcCarrierID = MyBase.Columns("CarrierID")
            Me.m_dcName = MyBase.Columns("Name")
            Me.m_dcChargeByWeight = MyBase.Columns("ChargeByWeight")
            Me.m_dcInterpolate = MyBase.Columns("Interpolate")
            Me.m_dcValue1 = MyBase.Columns("Value1")
            Me.m_dcCharge1 = MyBase.Columns("Charge1")
            Me.m_dcValue2 = MyBase.Columns("Value2")
            Me.m_dcCharge2 = MyBase.Columns("Charge2")
            Me.m_dcValue3 = MyBase.Columns("Value3")
            Me.m_dcCharge3 = MyBase.Columns("Charge3")
            Me.m_dcValue4 = MyBase.Columns("Value4")
            Me.m_dcCharge4 = MyBase.Columns("Charge4")
            Me.m_dcValue5 = MyBase.Columns("Value5")
            Me.m_dcCharge5 = MyBase.Columns("Charge5")
            Me.m_dcValue6 = MyBase.Columns("Value6")
            Me.m_dcCharge6 = MyBase.Columns("Charge6")
            Me.m_dcValue7 = MyBase.Columns("Value7")
            Me.m_dcCharge7 = MyBase.Columns("Charge7")
            Me.m_dcValue8 = MyBase.Columns("Value8")
            Me.m_dcCharge8 = MyBase.Columns("Charge8")
            Me.m_dcValue9 = MyBase.Columns("Value9")
            Me.m_dcCharge9 = MyBase.Columns("Charge9")
            Me.m_dcValue10 = MyBase.Columns("Value10")
            Me.m_dcCharge10 = MyBase.Columns("Charge10")
            Me.m_dcValue11 = MyBase.Columns("Value11")
            Me.m_dcCharge11 = MyBase.Columns("Charge11")
            Me.m_dcValue12 = MyBase.Columns("Value12")
            Me.m_dcCharge12 = MyBase.Columns("Charge12")
            Me.m_dcValue13 = MyBase.Columns("Value13")
            Me.m_dcCharge13 = MyBase.Columns("Charge13")
            Me.m_dcValue14 = MyBase.Columns("Value14")
            Me.m_dcCharge14 = MyBase.Columns("Charge14")
            Me.m_dcValue15 = MyBase.Columns("Value15")
            Me.m_dcCharge15 = MyBase.Columns("Charge15")
            Me.m_dcLastUpdated = MyBase.Columns("LastUpdated")
            ' DBTimeStamp is bound like every other column even though AddShippingServiceRow never
            ' supplies a value for it.
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcHQID = MyBase.Columns("HQID")
            Me.m_dcCode = MyBase.Columns("Code")
        End Sub
    End Class
End Class
