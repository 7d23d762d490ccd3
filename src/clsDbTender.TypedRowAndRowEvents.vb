Option Strict Off
Option Explicit On

Partial Friend NotInheritable Class clsDbTender

#Region " clsDrTender nested class "

    Partial Friend Class clsDrTender
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Every accessor below reaches its column through this owning table, so the row must
        ''' belong to a clsDtTender before any property is used.
        ''' </summary>
        Private m_dtTender As clsDbTender.clsDtTender

#Region " Methods "

        ''' <summary>
        ''' Only DBTimeStamp has null helpers; the other getters convert the raw value directly, so
        ''' a DBNull cell makes them throw instead of returning a default.
        ''' </summary>
        Public Property GLAccount() As String
            Get
                ' Each getter reads through the DataRow indexer with the DataColumn object held by
                ' the owning table, so the lookup never depends on column name spelling; CStr on a
                ' DBNull cell throws InvalidCastException.
                Return CStr(Me(m_dtTender.GLAccountColumn))
            End Get
            Set(ByVal Value As String)
                ' The indexer setter checks the value against the column's DataType and raises the
                ' table's column change events before storing.
                Me(m_dtTender.GLAccountColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' CShort raises an OverflowException if the stored value lies outside -32768 to 32767.
        ''' </summary>
        Public Property ScanCode() As Short
            Get
                Return CShort(Me(m_dtTender.ScanCodeColumn))
            End Get
            Set(ByVal Value As Short)
                ' The Short is boxed on assignment, and the column converts it to its own
                ' DataType, so a narrower column type could reject large values here rather than
                ' at read time.
                Me(m_dtTender.ScanCodeColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Stored as Decimal, so a value such as 0.05 is kept exactly rather than as a binary
        ''' fraction.
        ''' </summary>
        Public Property RoundToValue() As Decimal
            Get
                ' CDec also accepts a boxed Double or Integer, so the getter does not fail if the
                ' column's DataType differs from Decimal.
                Return CDec(Me(m_dtTender.RoundToValueColumn))
            End Get
            Set(ByVal Value As Decimal)
                Me(m_dtTender.RoundToValueColumn) = Value
            End Set
        End Property

        Public Property Code() As String
            Get
                Return CStr(Me(m_dtTender.CodeColumn))
            End Get
            Set(ByVal Value As String)
                Me(m_dtTender.CodeColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' The setter stores any Decimal as given; nothing here compares it with other columns or
        ''' rejects negative values.
        ''' </summary>
        Public Property MaximumAmount() As Decimal
            Get
                Return CDec(Me(m_dtTender.MaximumAmountColumn))
            End Get
            Set(ByVal Value As Decimal)
                Me(m_dtTender.MaximumAmountColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Reading a DBNull value turns the InvalidCastException into a StrongTypingException, so
        ''' call IsDBTimeStampNull before reading a row whose timestamp may be unset.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    ' A DBNull cell cannot be cast to Byte(), so the cast raises
                    ' InvalidCastException, which the handler below turns into a typed error.
                    Return CType(Me(m_dtTender.DBTimeStampColumn),Byte())
                Catch e As InvalidCastException
                    ' The original cast failure is kept as the inner exception, so the stack of
                    ' the failed conversion stays available to callers.
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Byte())
                Me(m_dtTender.DBTimeStampColumn) = Value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            ' This tests the cell without calling the typed getter, so it never throws the
            ' StrongTypingException and is the check to use before reading DBTimeStamp.
            Return Me.IsNull(m_dtTender.DBTimeStampColumn)
        End Function

        ''' <summary>
        ''' Writes DBNull rather than Nothing, so IsDBTimeStampNull reports True afterwards.
        ''' </summary>
        Public Sub SetDBTimeStampNull()
            ' Convert.DBNull is the DBNull.Value singleton; if the column disallows nulls, storing
            ' it raises an exception immediately, or at EndEdit while the row is being edited.
            Me(m_dtTender.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property DoNotPopCashDrawer() As Boolean
            Get
                ' CBool maps any nonzero number to True, so a stored 1 or -1 reads as True and 0
                ' as False; a DBNull cell throws.
                Return CBool(Me(m_dtTender.DoNotPopCashDrawerColumn))
            End Get
            Set(ByVal Value As Boolean)
                Me(m_dtTender.DoNotPopCashDrawerColumn) = Value
            End Set
        End Property

        Public Property CurrencyID() As Integer
            Get
                ' CInt rounds a fractional stored value to the nearest even integer, so 2.5 reads
                ' as 2 and 3.5 as 4, and values beyond the Integer range throw OverflowException.
                Return CInt(Me(m_dtTender.CurrencyIDColumn))
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtTender.CurrencyIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' No ordering is enforced here; two rows may hold the same DisplayOrder value.
        ''' </summary>
        Public Property DisplayOrder() As Integer
            Get
                Return CInt(Me(m_dtTender.DisplayOrderColumn))
            End Get
            Set(ByVal Value As Integer)
                Me(m_dtTender.DisplayOrderColumn) = Value
            End Set
        End Property

        Public Property ValidationMask() As String
            Get
                Return CStr(Me(m_dtTender.ValidationMaskColumn))
            End Get
            Set(ByVal Value As String)
                Me(m_dtTender.ValidationMaskColumn) = Value
            End Set
        End Property

        Public Property SignatureRequired() As Boolean
            Get
                Return CBool(Me(m_dtTender.SignatureRequiredColumn))
            End Get
            Set(ByVal Value As Boolean)
                Me(m_dtTender.SignatureRequiredColumn) = Value
            End Set
        End Property

        Public Property AllowMultipleEntries() As Boolean
            Get
                Return CBool(Me(m_dtTender.AllowMultipleEntriesColumn))
            End Get
            Set(ByVal Value As Boolean)
                Me(m_dtTender.AllowMultipleEntriesColumn) = Value
            End Set
        End Property

        Public Property DebitSurcharge() As Decimal
            Get
                Return CDec(Me(m_dtTender.DebitSurchargeColumn))
            End Get
            Set(ByVal Value As Decimal)
                Me(m_dtTender.DebitSurchargeColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Each flag and amount is a separate column, so setting SupportCashBack to False leaves
        ''' CashBackLimit and CashBackFee unchanged.
        ''' </summary>
        Public Property SupportCashBack() As Boolean
            Get
                Return CBool(Me(m_dtTender.SupportCashBackColumn))
            End Get
            Set(ByVal Value As Boolean)
                Me(m_dtTender.SupportCashBackColumn) = Value
            End Set
        End Property

        Public Property CashBackLimit() As Decimal
            Get
                Return CDec(Me(m_dtTender.CashBackLimitColumn))
            End Get
            Set(ByVal Value As Decimal)
                Me(m_dtTender.CashBackLimitColumn) = Value
            End Set
        End Property

        Public Property CashBackFee() As Decimal
            Get
                Return CDec(Me(m_dtTender.CashBackFeeColumn))
            End Get
            Set(ByVal Value As Decimal)
                Me(m_dtTender.CashBackFeeColumn) = Value
            End Set
        End Property

        Public Property Inactive() As Boolean
            Get
                Return CBool(Me(m_dtTender.InactiveColumn))
            End Get
            Set(ByVal Value As Boolean)
                ' The setter only writes the column; the row stays in the table and in any views
                ' unless the caller filters on this value.
                Me(m_dtTender.InactiveColumn) = Value
            End Set
        End Property

#End Region

    End Class

#End Region

#Region " clsDtTenderRowChangeEventArgs nested class "

    ''' <summary>
    ''' Pairs a typed tender row with the DataRowAction that caused a change, so row event handlers
    ''' receive the typed row without casting.
    ''' </summary>
    Friend Class clsDtTenderRowChangeEventArgs
        Inherits System.EventArgs

        ''' <summary>
        ''' Holds the row passed to the constructor; it is never replaced after construction.
        ''' </summary>
        Private eventRow As clsDbTender.clsDrTender
        ''' <summary>
        ''' Records which change happened, such as Add, Change or Delete, as supplied by whoever
        ''' raises the event.
        ''' </summary>
        Private eventAction As System.Data.DataRowAction

#Region " Constructor "

        ''' <summary>
        ''' Keeps the row reference as given, so handlers see later edits to that same row.
        ''' </summary>
        Public Sub New(ByVal row As clsDbTender.clsDrTender, ByVal action As System.Data.DataRowAction)

            ' EventArgs has only a parameterless constructor, so this call adds no state of its
            ' own.
            MyBase.New

            Me.eventRow = row
            Me.eventAction = action

        End Sub

#End Region

#Region " Methods "

        ''' <summary>
        ''' Read-only, so handlers can edit the row's columns but cannot swap which row the event
        ''' refers to.
        ''' </summary>
        Public ReadOnly Property Row() As clsDbTender.clsDrTender
            Get
                Return Me.eventRow
            End Get
        End Property

        ''' <summary>
        ''' For a deleted row, the action is the cue that reading the row's current values may
        ''' throw.
        ''' </summary>
        Public ReadOnly Property Action() As System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property

#End Region

    End Class

#End Region

End Class
