' Provides strongly typed access to currency rows held in a clsDtCurrency table, along with an
' event-argument type that reports a change to one such row. Each property reads or writes a cell
' through the column objects exposed by the owning table, casting the stored Object to the
' declared .NET type. ExchangeRate and DBTimeStamp may hold DBNull, so callers should test them
' with their Is…Null functions before reading them, and clear them with their Set…Null methods.
' The remaining columns are read with a plain cast.
Partial Friend NotInheritable Class clsDbCurrency

    Partial Friend Class clsDrCurrency
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' The owning table, cached once at construction so that every accessor can reach its
        ''' column objects without casting Me.Table again.
        ''' </summary>
        Private m_dtCurrency As clsDtCurrency

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The builder must come from a clsDtCurrency. If it comes from any other table type,
            ' this cast throws and no row is created.
            Me.m_dtCurrency = CType(Me.Table, clsDtCurrency)
        End Sub

        Public Property ID() As Integer
            Get
                ' There is no DBNull handling here. A null ID surfaces as the InvalidCastException
                ' raised by the cast, and HQID, Description, Code and LocaleID behave the same
                ' way.
                Return CType(Me(Me.m_dtCurrency.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCurrency.IDColumn) = value
            End Set
        End Property

        Public Property HQID() As Integer
            Get
                Return CType(Me(Me.m_dtCurrency.HQIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCurrency.HQIDColumn) = value
            End Set
        End Property

        Public Property ExchangeRate() As Double
            Get
                ' A DBNull cell fails the Double cast, and that failure is rethrown as
                ' StrongTypingException with the cast error kept as its inner exception.
                Try
                    Return CType(Me(Me.m_dtCurrency.ExchangeRateColumn), Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ExchangeRate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtCurrency.ExchangeRateColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Lets callers check for DBNull before reading ExchangeRate, which avoids the exception
        ''' its getter throws.
        ''' </summary>
        Public Function IsExchangeRateNull() As Boolean
            Return Me.IsNull(Me.m_dtCurrency.ExchangeRateColumn)
        End Function

        Public Sub SetExchangeRateNull()
            Me(Me.m_dtCurrency.ExchangeRateColumn) = Global.System.Convert.DBNull
        End Sub

        Public Property Description() As String
            Get
                Return CType(Me(Me.m_dtCurrency.DescriptionColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCurrency.DescriptionColumn) = value
            End Set
        End Property

        Public Property Code() As String
            Get
                Return CType(Me(Me.m_dtCurrency.CodeColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCurrency.CodeColumn) = value
            End Set
        End Property

        Public Property LocaleID() As Integer
            Get
                Return CType(Me(Me.m_dtCurrency.LocaleIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCurrency.LocaleIDColumn) = value
            End Set
        End Property

        Public Property DBTimeStamp() As Byte()
            Get
                ' Follows the same pattern as ExchangeRate: a DBNull cell fails the Byte() cast
                ' and is reported as StrongTypingException.
                Try
                    Return CType(Me(Me.m_dtCurrency.DBTimeStampColumn), Byte())
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtCurrency.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtCurrency.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtCurrency.DBTimeStampColumn) = Global.System.Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Carries the affected row and the DataRowAction for a currency row change. Both are fixed
    ''' when the object is built and are exposed only through read-only properties.
    ''' </summary>
    Friend Class clsDtCurrencyRowChangeEventArgs
        Inherits Global.System.EventArgs

        Private eventRow As clsDrCurrency

        Private eventAction As Global.System.Data.DataRowAction

        Public Sub New(ByVal row As clsDrCurrency, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As clsDrCurrency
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
