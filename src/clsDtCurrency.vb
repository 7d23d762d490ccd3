Partial Friend NotInheritable Class clsDbCurrency

    Partial Friend Class clsDtCurrency
        Inherits TypedTableBase(Of clsDrCurrency)

        Private m_dcID As DataColumn
        Private m_dcHQID As DataColumn
        Private m_dcExchangeRate As DataColumn
        Private m_dcDescription As DataColumn
        Private m_dcCode As DataColumn
        Private m_dcLocaleID As DataColumn
        Private m_dcDBTimeStamp As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "Currency"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings, never columns or rows; those come later from Merge.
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

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property HQIDColumn() As DataColumn
            Get
                Return Me.m_dcHQID
            End Get
        End Property

        Public ReadOnly Property ExchangeRateColumn() As DataColumn
            Get
                Return Me.m_dcExchangeRate
            End Get
        End Property

        Public ReadOnly Property DescriptionColumn() As DataColumn
            Get
                Return Me.m_dcDescription
            End Get
        End Property

        Public ReadOnly Property CodeColumn() As DataColumn
            Get
                Return Me.m_dcCode
            End Get
        End Property

        Public ReadOnly Property LocaleIDColumn() As DataColumn
            Get
                Return Me.m_dcLocaleID
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        ''' <summary>
        ''' Looks columns up by name. A missing column leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcHQID = MyBase.Columns("HQID")
            Me.m_dcExchangeRate = MyBase.Columns("ExchangeRate")
            Me.m_dcDescription = MyBase.Columns("Description")
            Me.m_dcCode = MyBase.Columns("Code")
            Me.m_dcLocaleID = MyBase.Columns("LocaleID")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
        End Sub

        ''' <summary>
        ''' The columns follow the SELECT order, so Fill puts each value into its typed column.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcHQID = New DataColumn("HQID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcHQID)
            Me.m_dcExchangeRate = New DataColumn("ExchangeRate", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcExchangeRate)
            Me.m_dcDescription = New DataColumn("Description", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcDescription)
            Me.m_dcCode = New DataColumn("Code", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcCode)
            Me.m_dcLocaleID = New DataColumn("LocaleID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcLocaleID)
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New clsDrCurrency(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrCurrency)
        End Function

    End Class

End Class
