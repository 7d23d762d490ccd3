Partial Friend NotInheritable Class clsDbNORLELIA_AccountHistory

    ''' <summary>
    ''' Typed table for [NORLELIA_AccountHistory]. Its columns are the ones returned by
    ''' the SELECT that fills it.
    ''' </summary>
    Partial Friend Class clsDtNORLELIA_AccountHistory
        Inherits TypedTableBase(Of clsDrNORLELIA_AccountHistory)

        Public Sub New()
            MyBase.New()
            Me.TableName = "NORLELIA_AccountHistory"
        End Sub

        ''' <summary>
        ''' Copies only table-level settings, never columns or rows; those come later from Merge.
        ''' The source table must belong to a DataSet, because its DataSet settings are read
        ''' unguarded. CaseSensitive, Locale and Namespace are copied only when they differ from
        ''' that DataSet's. Otherwise this table keeps its own values.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by culture name rather than by reference.
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        Public ReadOnly Property AccountNumberColumn() As DataColumn
            Get
                Return Me.Columns("AccountNumber")
            End Get
        End Property

        Public ReadOnly Property AmountColumn() As DataColumn
            Get
                Return Me.Columns("Amount")
            End Get
        End Property

        Public ReadOnly Property AVSResultCodeColumn() As DataColumn
            Get
                Return Me.Columns("AVSResultCode")
            End Get
        End Property

        Public ReadOnly Property CashBackColumn() As DataColumn
            Get
                Return Me.Columns("CashBack")
            End Get
        End Property

        Public ReadOnly Property CustomNumber1Column() As DataColumn
            Get
                Return Me.Columns("CustomNumber1")
            End Get
        End Property

        Public ReadOnly Property CustomNumber2Column() As DataColumn
            Get
                Return Me.Columns("CustomNumber2")
            End Get
        End Property

        Public ReadOnly Property CustomNumber3Column() As DataColumn
            Get
                Return Me.Columns("CustomNumber3")
            End Get
        End Property

        Public ReadOnly Property CustomNumber4Column() As DataColumn
            Get
                Return Me.Columns("CustomNumber4")
            End Get
        End Property

        Public ReadOnly Property CustomNumber5Column() As DataColumn
            Get
                Return Me.Columns("CustomNumber5")
            End Get
        End Property

        Public ReadOnly Property CustomStatusColumn() As DataColumn
            Get
                Return Me.Columns("CustomStatus")
            End Get
        End Property

        Public ReadOnly Property CustomText1Column() As DataColumn
            Get
                Return Me.Columns("CustomText1")
            End Get
        End Property

        Public ReadOnly Property CustomText2Column() As DataColumn
            Get
                Return Me.Columns("CustomText2")
            End Get
        End Property

        Public ReadOnly Property CustomText3Column() As DataColumn
            Get
                Return Me.Columns("CustomText3")
            End Get
        End Property

        Public ReadOnly Property CustomText4Column() As DataColumn
            Get
                Return Me.Columns("CustomText4")
            End Get
        End Property

        Public ReadOnly Property CustomText5Column() As DataColumn
            Get
                Return Me.Columns("CustomText5")
            End Get
        End Property

        Public ReadOnly Property CVVResultCodeColumn() As DataColumn
            Get
                Return Me.Columns("CVVResultCode")
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.Columns("DBTimeStamp")
            End Get
        End Property

        Public ReadOnly Property ExpiryDateColumn() As DataColumn
            Get
                Return Me.Columns("ExpiryDate")
            End Get
        End Property

        Public ReadOnly Property GratuityColumn() As DataColumn
            Get
                Return Me.Columns("Gratuity")
            End Get
        End Property

        Public ReadOnly Property LastUpdatedColumn() As DataColumn
            Get
                Return Me.Columns("LastUpdated")
            End Get
        End Property

        Public ReadOnly Property ResultCodeColumn() As DataColumn
            Get
                Return Me.Columns("ResultCode")
            End Get
        End Property

        Public ReadOnly Property SignatureColumn() As DataColumn
            Get
                Return Me.Columns("Signature")
            End Get
        End Property

        Public ReadOnly Property StreetColumn() As DataColumn
            Get
                Return Me.Columns("Street")
            End Get
        End Property

        Public ReadOnly Property TimeColumn() As DataColumn
            Get
                Return Me.Columns("Time")
            End Get
        End Property

        Public ReadOnly Property TransactionTypeColumn() As DataColumn
            Get
                Return Me.Columns("TransactionType")
            End Get
        End Property

        Public ReadOnly Property ZipColumn() As DataColumn
            Get
                Return Me.Columns("Zip")
            End Get
        End Property

        ''' <summary>
        ''' The column properties look their columns up by name on every call, so there are no
        ''' column fields to rebind here.
        ''' </summary>
        Friend Sub InitVars()
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrNORLELIA_AccountHistory(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrNORLELIA_AccountHistory)
        End Function

    End Class

    Partial Friend Class clsDrNORLELIA_AccountHistory

        ''' <summary>
        ''' Rows are built only through NewRowFromBuilder on clsDtNORLELIA_AccountHistory, so
        ''' the cast of Me.Table holds for every row the table creates.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtNORLELIA_AccountHistory = CType(Me.Table, clsDtNORLELIA_AccountHistory)
        End Sub

    End Class

End Class
