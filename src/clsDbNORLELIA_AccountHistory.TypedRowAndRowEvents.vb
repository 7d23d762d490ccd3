' Wraps one data table's rows in strongly typed accessors and carries row-change details in an
' event-argument object. Each typed property reaches its column through the row's table reference
' and reads or writes the underlying DataRow indexer. Getters cast the stored object to the
' property type; a DBNull cell fails that cast, and the InvalidCastException is rethrown as a
' StrongTypingException, so callers should test the matching IsXNull method before reading a
' column that may be empty. SetXNull methods store DBNull, after which IsXNull returns True and
' the getter throws, until a setter writes a real value again.
Partial Friend NotInheritable Class clsDbNORLELIA_AccountHistory
    Inherits DataSet

    Partial Friend Class clsDrNORLELIA_AccountHistory
        Inherits DataRow

        ''' <summary>
        ''' Table object whose column objects every accessor uses as the indexer key; it must refer
        ''' to the table that owns this row, or every property and null method here fails with a
        ''' NullReferenceException before touching any cell.
        ''' </summary>
        Private m_dtNORLELIA_AccountHistory As clsDtNORLELIA_AccountHistory

        ''' <summary>
        ''' Only the null-setter for the TransactionType column appears in this class; after it
        ''' runs, IsNull on that column returns True until a value is written to it.
        ''' </summary>
        Public Sub SetTransactionTypeNull()
            Me(Me.m_dtNORLELIA_AccountHistory.TransactionTypeColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Date-typed view of the Time cell; a row whose Time was never set or was cleared reads as
        ''' DBNull and throws instead of returning Date.MinValue or any other default.
        ''' </summary>
        Public Property Time() As Date
            Get
                ' Only the cast sits inside the Try, so any exception from the indexer lookup
                ' itself is not converted here.
                Try
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.TimeColumn), Date)
                Catch e As InvalidCastException
                    ' The original InvalidCastException is kept as the inner exception, so the
                    ' failing conversion stays visible to a caller who catches
                    ' StrongTypingException.
                    Throw New StrongTypingException("The value for column 'Time' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Date)
                ' Writing through the DataRow indexer lets the row apply its column type checks
                ' and raise its usual column-change events; the cell holds the new value from then
                ' on.
                Me(Me.m_dtNORLELIA_AccountHistory.TimeColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Lets a caller branch before reading Time, for example `If Not row.IsTimeNull() Then t =
        ''' row.Time`, which never raises StrongTypingException for an empty cell.
        ''' </summary>
        Public Function IsTimeNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.TimeColumn)
        End Function

        ''' <summary>
        ''' Convert.DBNull is the same object as DBNull.Value, so this produces exactly the state
        ''' that IsTimeNull detects.
        ''' </summary>
        Public Sub SetTimeNull()
            Me(Me.m_dtNORLELIA_AccountHistory.TimeColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' The String cast also throws InvalidCastException on DBNull, so an empty AccountNumber
        ''' cell surfaces as StrongTypingException rather than as Nothing or an empty string.
        ''' </summary>
        Public Property AccountNumber() As String
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.AccountNumberColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'AccountNumber' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtNORLELIA_AccountHistory.AccountNumberColumn) = Value
            End Set
        End Property

        Public Function IsAccountNumberNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.AccountNumberColumn)
        End Function

        Public Sub SetAccountNumberNull()
            Me(Me.m_dtNORLELIA_AccountHistory.AccountNumberColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' ExpiryDate is read and written as text, so no date parsing or validation happens here;
        ''' whatever string was stored comes back unchanged.
        ''' </summary>
        Public Property ExpiryDate() As String
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.ExpiryDateColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ExpiryDate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtNORLELIA_AccountHistory.ExpiryDateColumn) = Value
            End Set
        End Property

        Public Function IsExpiryDateNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.ExpiryDateColumn)
        End Function

        Public Sub SetExpiryDateNull()
            Me(Me.m_dtNORLELIA_AccountHistory.ExpiryDateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' A stored 12.50D reads back as 12.50D through the Decimal cast, with no rounding; after
        ''' SetAmountNull, this getter throws until Amount is assigned again.
        ''' </summary>
        Public Property Amount() As Decimal
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.AmountColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Amount' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                ' Value is a Decimal, so a caller passing a Double or Integer is converted at the
                ' call site before it reaches the row.
                Me(Me.m_dtNORLELIA_AccountHistory.AmountColumn) = Value
            End Set
        End Property

        Public Function IsAmountNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.AmountColumn)
        End Function

        ''' <summary>
        ''' After this call, IsAmountNull returns True while IsGratuityNull and IsCashBackNull are
        ''' unaffected, because each null method clears only its own column.
        ''' </summary>
        Public Sub SetAmountNull()
            Me(Me.m_dtNORLELIA_AccountHistory.AmountColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Follows the same rule as Amount: Decimal storage, and DBNull becomes
        ''' StrongTypingException on read.
        ''' </summary>
        Public Property Gratuity() As Decimal
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.GratuityColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Gratuity' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.m_dtNORLELIA_AccountHistory.GratuityColumn) = Value
            End Set
        End Property

        Public Function IsGratuityNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.GratuityColumn)
        End Function

        Public Sub SetGratuityNull()
            Me(Me.m_dtNORLELIA_AccountHistory.GratuityColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' CashBack is a separate Decimal cell; clearing Amount or Gratuity leaves it as it was.
        ''' </summary>
        Public Property CashBack() As Decimal
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.CashBackColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CashBack' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.m_dtNORLELIA_AccountHistory.CashBackColumn) = Value
            End Set
        End Property

        Public Function IsCashBackNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.CashBackColumn)
        End Function

        Public Sub SetCashBackNull()
            Me(Me.m_dtNORLELIA_AccountHistory.CashBackColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Text column; an empty string is a real value and differs from DBNull, so IsStreetNull
        ''' returns False for "".
        ''' </summary>
        Public Property Street() As String
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.StreetColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Street' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtNORLELIA_AccountHistory.StreetColumn) = Value
            End Set
        End Property

        Public Function IsStreetNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.StreetColumn)
        End Function

        Public Sub SetStreetNull()
            Me(Me.m_dtNORLELIA_AccountHistory.StreetColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Held as String, so text such as "01234" reads back as "01234", whereas a numeric type
        ''' would drop the leading zero.
        ''' </summary>
        Public Property Zip() As String
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.ZipColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Zip' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtNORLELIA_AccountHistory.ZipColumn) = Value
            End Set
        End Property

        Public Function IsZipNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.ZipColumn)
        End Function

        Public Sub SetZipNull()
            Me(Me.m_dtNORLELIA_AccountHistory.ZipColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Returns the stored text exactly as written; nothing here checks or interprets its
        ''' contents.
        ''' </summary>
        Public Property ResultCode() As String
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.ResultCodeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ResultCode' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtNORLELIA_AccountHistory.ResultCodeColumn) = Value
            End Set
        End Property

        Public Function IsResultCodeNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.ResultCodeColumn)
        End Function

        Public Sub SetResultCodeNull()
            Me(Me.m_dtNORLELIA_AccountHistory.ResultCodeColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same String pattern as ResultCode, kept in its own column with its own null flag.
        ''' </summary>
        Public Property AVSResultCode() As String
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.AVSResultCodeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'AVSResultCode' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtNORLELIA_AccountHistory.AVSResultCodeColumn) = Value
            End Set
        End Property

        Public Function IsAVSResultCodeNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.AVSResultCodeColumn)
        End Function

        Public Sub SetAVSResultCodeNull()
            Me(Me.m_dtNORLELIA_AccountHistory.AVSResultCodeColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Independent text cell; setting or clearing it does not touch the other result-code
        ''' columns.
        ''' </summary>
        Public Property CVVResultCode() As String
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.CVVResultCodeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CVVResultCode' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtNORLELIA_AccountHistory.CVVResultCodeColumn) = Value
            End Set
        End Property

        Public Function IsCVVResultCodeNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.CVVResultCodeColumn)
        End Function

        Public Sub SetCVVResultCodeNull()
            Me(Me.m_dtNORLELIA_AccountHistory.CVVResultCodeColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' CustomText1 through CustomText5 are five separate String cells that share the same read,
        ''' test and clear pattern, each with its own null state.
        ''' </summary>
        Public Property CustomText1() As String
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.CustomText1Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CustomText1' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtNORLELIA_AccountHistory.CustomText1Column) = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns True both for a new row whose cell was never filled and after
        ''' SetCustomText1Null.
        ''' </summary>
        Public Function IsCustomText1Null() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.CustomText1Column)
        End Function

        Public Sub SetCustomText1Null()
            Me(Me.m_dtNORLELIA_AccountHistory.CustomText1Column) = System.Convert.DBNull
        End Sub

        Public Property CustomText2() As String
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.CustomText2Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CustomText2' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtNORLELIA_AccountHistory.CustomText2Column) = Value
            End Set
        End Property

        Public Function IsCustomText2Null() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.CustomText2Column)
        End Function

        Public Sub SetCustomText2Null()
            Me(Me.m_dtNORLELIA_AccountHistory.CustomText2Column) = System.Convert.DBNull
        End Sub

        Public Property CustomText3() As String
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.CustomText3Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CustomText3' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtNORLELIA_AccountHistory.CustomText3Column) = Value
            End Set
        End Property

        Public Function IsCustomText3Null() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.CustomText3Column)
        End Function

        Public Sub SetCustomText3Null()
            Me(Me.m_dtNORLELIA_AccountHistory.CustomText3Column) = System.Convert.DBNull
        End Sub

        Public Property CustomText4() As String
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.CustomText4Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CustomText4' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtNORLELIA_AccountHistory.CustomText4Column) = Value
            End Set
        End Property

        Public Function IsCustomText4Null() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.CustomText4Column)
        End Function

        Public Sub SetCustomText4Null()
            Me(Me.m_dtNORLELIA_AccountHistory.CustomText4Column) = System.Convert.DBNull
        End Sub

        Public Property CustomText5() As String
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.CustomText5Column), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CustomText5' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtNORLELIA_AccountHistory.CustomText5Column) = Value
            End Set
        End Property

        Public Function IsCustomText5Null() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.CustomText5Column)
        End Function

        Public Sub SetCustomText5Null()
            Me(Me.m_dtNORLELIA_AccountHistory.CustomText5Column) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' CustomNumber1 through CustomNumber5 are Double rather than Decimal, so a stored 0.1
        ''' reads back as the nearest binary double, unlike the exact Decimal columns above.
        ''' </summary>
        Public Property CustomNumber1() As Double
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.CustomNumber1Column), Double)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CustomNumber1' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Double)
                ' Assigning Double.NaN stores a number, not DBNull, so IsCustomNumber1Null still
                ' returns False afterwards.
                Me(Me.m_dtNORLELIA_AccountHistory.CustomNumber1Column) = Value
            End Set
        End Property

        Public Function IsCustomNumber1Null() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.CustomNumber1Column)
        End Function

        Public Sub SetCustomNumber1Null()
            Me(Me.m_dtNORLELIA_AccountHistory.CustomNumber1Column) = System.Convert.DBNull
        End Sub

        Public Property CustomNumber2() As Double
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.CustomNumber2Column), Double)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CustomNumber2' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtNORLELIA_AccountHistory.CustomNumber2Column) = Value
            End Set
        End Property

        Public Function IsCustomNumber2Null() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.CustomNumber2Column)
        End Function

        Public Sub SetCustomNumber2Null()
            Me(Me.m_dtNORLELIA_AccountHistory.CustomNumber2Column) = System.Convert.DBNull
        End Sub

        Public Property CustomNumber3() As Double
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.CustomNumber3Column), Double)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CustomNumber3' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtNORLELIA_AccountHistory.CustomNumber3Column) = Value
            End Set
        End Property

        Public Function IsCustomNumber3Null() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.CustomNumber3Column)
        End Function

        Public Sub SetCustomNumber3Null()
            Me(Me.m_dtNORLELIA_AccountHistory.CustomNumber3Column) = System.Convert.DBNull
        End Sub

        Public Property CustomNumber4() As Double
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.CustomNumber4Column), Double)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CustomNumber4' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtNORLELIA_AccountHistory.CustomNumber4Column) = Value
            End Set
        End Property

        Public Function IsCustomNumber4Null() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.CustomNumber4Column)
        End Function

        Public Sub SetCustomNumber4Null()
            Me(Me.m_dtNORLELIA_AccountHistory.CustomNumber4Column) = System.Convert.DBNull
        End Sub

        Public Property CustomNumber5() As Double
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.CustomNumber5Column), Double)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CustomNumber5' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Double)
                Me(Me.m_dtNORLELIA_AccountHistory.CustomNumber5Column) = Value
            End Set
        End Property

        Public Function IsCustomNumber5Null() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.CustomNumber5Column)
        End Function

        Public Sub SetCustomNumber5Null()
            Me(Me.m_dtNORLELIA_AccountHistory.CustomNumber5Column) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Short limits the value to the range -32768 to 32767; a caller converting a larger
        ''' Integer fails with an overflow before the setter runs.
        ''' </summary>
        Public Property CustomStatus() As Short
            Get
                Try
                    ' The stored object is cast to Short, so a DBNull cell fails here and is
                    ' rethrown below with the column name.
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.CustomStatusColumn), Short)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CustomStatus' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Short)
                Me(Me.m_dtNORLELIA_AccountHistory.CustomStatusColumn) = Value
            End Set
        End Property

        Public Function IsCustomStatusNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.CustomStatusColumn)
        End Function

        Public Sub SetCustomStatusNull()
            Me(Me.m_dtNORLELIA_AccountHistory.CustomStatusColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Held as a String like the other text cells; its length and format are not checked here.
        ''' </summary>
        Public Property Signature() As String
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.SignatureColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Signature' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtNORLELIA_AccountHistory.SignatureColumn) = Value
            End Set
        End Property

        Public Function IsSignatureNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.SignatureColumn)
        End Function

        Public Sub SetSignatureNull()
            Me(Me.m_dtNORLELIA_AccountHistory.SignatureColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Date-typed column with the same DBNull rule as Time; the two cells are cleared and
        ''' tested independently.
        ''' </summary>
        Public Property LastUpdated() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtNORLELIA_AccountHistory.LastUpdatedColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'LastUpdated' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Date)
                ' Nothing here sets LastUpdated automatically; it changes only when a caller
                ' assigns it.
                Me(Me.m_dtNORLELIA_AccountHistory.LastUpdatedColumn) = Value
            End Set
        End Property

        Public Function IsLastUpdatedNull() As Boolean
            Return Me.IsNull(Me.m_dtNORLELIA_AccountHistory.LastUpdatedColumn)
        End Function

        Public Sub SetLastUpdatedNull()
            Me(Me.m_dtNORLELIA_AccountHistory.LastUpdatedColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Byte-array column with no IsNull or SetNull helper in this class and no
        ''' StrongTypingException wrapping.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                ' A DBNull cell fails this cast with a raw InvalidCastException rather than
                ' StrongTypingException, so callers catching only StrongTypingException will not
                ' intercept it.
                Return CType(Me(Me.m_dtNORLELIA_AccountHistory.DBTimeStampColumn), Byte())
            End Get
            Set(ByVal Value As Byte())
                ' The given array reference is handed to the row as it is; no length or content
                ' check happens here.
                Me(Me.m_dtNORLELIA_AccountHistory.DBTimeStampColumn) = Value
            End Set
        End Property
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    Friend Class clsDtNORLELIA_AccountHistoryRowChangeEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Row the change applies to, fixed at construction and exposed read-only through Row.
        ''' </summary>
        Private eventRow As clsDrNORLELIA_AccountHistory
        ''' <summary>
        ''' DataRowAction describing the change, such as Add, Change or Delete, fixed at
        ''' construction and exposed through Action.
        ''' </summary>
        Private eventAction As DataRowAction

        ''' <summary>
        ''' Stores both arguments without validation, so a Nothing row is accepted and comes back
        ''' from Row as Nothing.
        ''' </summary>
        Public Sub New(ByVal row As clsDrNORLELIA_AccountHistory, ByVal action As DataRowAction)
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        ''' <summary>
        ''' Returns the same row reference given to the constructor, so handlers can use the typed
        ''' properties above on it directly.
        ''' </summary>
        Public ReadOnly Property Row As clsDrNORLELIA_AccountHistory
            Get
                Return Me.eventRow
            End Get
        End Property

        ''' <summary>
        ''' Lets a handler branch on the kind of change, for example skipping DataRowAction.Delete
        ''' before reading the columns of a removed row.
        ''' </summary>
        Public ReadOnly Property Action As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class

End Class
