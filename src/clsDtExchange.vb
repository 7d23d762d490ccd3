Partial Friend NotInheritable Class clsDbExchange

    Partial Friend Class clsDtExchange

        Private m_dcID As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcDateCreated As DataColumn
        Private m_dcLastUpdated As DataColumn
        Private m_dcProcessorCode As DataColumn
        Private m_dcData As DataColumn
        Private m_dcStatus As DataColumn
        Private m_dcComment As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "Exchange"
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

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property DateCreatedColumn() As DataColumn
            Get
                Return Me.m_dcDateCreated
            End Get
        End Property

        Public ReadOnly Property LastUpdatedColumn() As DataColumn
            Get
                Return Me.m_dcLastUpdated
            End Get
        End Property

        Public ReadOnly Property ProcessorCodeColumn() As DataColumn
            Get
                Return Me.m_dcProcessorCode
            End Get
        End Property

        Public ReadOnly Property DataColumn() As DataColumn
            Get
                Return Me.m_dcData
            End Get
        End Property

        Public ReadOnly Property StatusColumn() As DataColumn
            Get
                Return Me.m_dcStatus
            End Get
        End Property

        Public ReadOnly Property CommentColumn() As DataColumn
            Get
                Return Me.m_dcComment
            End Get
        End Property

        ''' <summary>
        ''' Looks columns up by name. A missing column leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcDateCreated = MyBase.Columns("DateCreated")
            Me.m_dcLastUpdated = MyBase.Columns("LastUpdated")
            Me.m_dcProcessorCode = MyBase.Columns("ProcessorCode")
            Me.m_dcData = MyBase.Columns("Data")
            Me.m_dcStatus = MyBase.Columns("Status")
            Me.m_dcComment = MyBase.Columns("Comment")
        End Sub

        ''' <summary>
        ''' The columns follow the SELECT order, so Fill puts each value into its typed column.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcDateCreated = New DataColumn("DateCreated", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcDateCreated)
            Me.m_dcLastUpdated = New DataColumn("LastUpdated", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcLastUpdated)
            Me.m_dcProcessorCode = New DataColumn("ProcessorCode", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcProcessorCode)
            Me.m_dcData = New DataColumn("Data", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcData)
            Me.m_dcStatus = New DataColumn("Status", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcStatus)
            Me.m_dcComment = New DataColumn("Comment", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.m_dcComment)
        End Sub

    End Class

End Class
