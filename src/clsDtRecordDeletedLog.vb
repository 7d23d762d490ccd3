Partial Friend NotInheritable Class clsDbRecordDeletedLog

    Partial Friend Class clsDtRecordDeletedLog

        Public Sub New()
            MyBase.New()
            Me.TableName = "RecordDeletedLog"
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

        Public ReadOnly Property TableNameColumn() As DataColumn
            Get
                Return Me.m_dcTableName
            End Get
        End Property

        Public ReadOnly Property IDFieldNameColumn() As DataColumn
            Get
                Return Me.m_dcIDFieldName
            End Get
        End Property

        Public ReadOnly Property RecordIDColumn() As DataColumn
            Get
                Return Me.m_dcRecordID
            End Get
        End Property

        Public ReadOnly Property WhenDeletedColumn() As DataColumn
            Get
                Return Me.m_dcWhenDeleted
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return Me.m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        ''' <summary>
        ''' Looks columns up by name. A missing column leaves its field Nothing, and the typed
        ''' accessors for it then fail.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcTableName = MyBase.Columns("TableName")
            Me.m_dcIDFieldName = MyBase.Columns("IDFieldName")
            Me.m_dcRecordID = MyBase.Columns("RecordID")
            Me.m_dcWhenDeleted = MyBase.Columns("WhenDeleted")
            Me.m_dcStoreID = MyBase.Columns("StoreID")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcID = MyBase.Columns("ID")
        End Sub

    End Class

End Class
