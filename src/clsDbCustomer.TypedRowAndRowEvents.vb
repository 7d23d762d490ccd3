' Wraps one customer record as a typed DataRow subclass, and adds an event-argument type that
' reports a change to such a row. Each property getter reads the base indexer with a column object
' held by the owning table and converts the result with CType to the property's type; each setter
' writes the value back through the same indexer. Columns that may hold DBNull get a guarded
' getter plus a matching IsXNull/SetXNull pair, and callers are expected to test IsXNull before
' reading. Unguarded getters have no such pair and simply let the conversion fail on DBNull.
' clsDtCustomerRowChangeEventArgs pairs one row with the DataRowAction applied to it.
Partial Friend NotInheritable Class clsDbCustomer
    Partial Friend Class clsDrCustomer
        Inherits DataRow
        ''' <summary>
        ''' Every accessor below reaches its column through this field, so it must refer to the
        ''' table that owns the row before any property or Is/Set method is used; while it is
        ''' Nothing each of them fails with NullReferenceException.
        ''' </summary>
        Private m_dtCustomer As clsDtCustomer

        Public Property CustomDate1() As Date
            Get
                ' The Try covers only the conversion: a DBNull stored in the column cannot become
                ' a Date, and the resulting InvalidCastException is rethrown as
                ' StrongTypingException with the original kept as the inner exception.
                Try
                    ' Example: a row whose CustomDate1 holds DBNull.Value makes this CType fail,
                    ' while a caller that first calls IsCustomDate1Null gets True and can skip the
                    ' read entirely.
                    Return CType(Me(Me.m_dtCustomer.CustomDate1Column), Date)
                Catch e As InvalidCastException
                    ' Any InvalidCastException lands here, not only one caused by DBNull, so the
                    ' fixed message text can name DBNull even when the column held some other
                    ' non-Date object.
                    Throw New StrongTypingException("The value for column 'CustomDate1' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                ' Writing a Date boxes it into the column; this setter offers no way to store a
                ' null, which is why SetCustomDate1Null exists alongside it.
                Me(Me.m_dtCustomer.CustomDate1Column) = value
            End Set
        End Property

        ''' <summary>
        ''' DataRow.IsNull reports True when the column holds DBNull; checking this first is the
        ''' intended way to avoid the exception from the getter.
        ''' </summary>
        Public Function IsCustomDate1Null() As Boolean
            Return Me.IsNull(Me.m_dtCustomer.CustomDate1Column)
        End Function

        Public Sub SetCustomDate1Null()
            ' Convert.DBNull is DBNull.Value; once stored, IsCustomDate1Null returns True and the
            ' getter throws StrongTypingException until a Date is written again.
            Me(Me.m_dtCustomer.CustomDate1Column) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' CustomDate2 through CustomDate5 repeat the CustomDate1 pattern exactly, each bound to
        ''' its own column through m_dtCustomer.
        ''' </summary>
        Public Property CustomDate2() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtCustomer.CustomDate2Column), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'CustomDate2' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtCustomer.CustomDate2Column) = value
            End Set
        End Property

        ''' <summary>
        ''' Same null test as for CustomDate1, applied to the second date column.
        ''' </summary>
        Public Function IsCustomDate2Null() As Boolean
            Return Me.IsNull(Me.m_dtCustomer.CustomDate2Column)
        End Function

        Public Sub SetCustomDate2Null()
            ' Clears the second date column to DBNull so later reads of CustomDate2 throw until a
            ' Date is written back.
            Me(Me.m_dtCustomer.CustomDate2Column) = System.Convert.DBNull
        End Sub

        Public Property CustomDate3() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtCustomer.CustomDate3Column), Date)
                Catch e As InvalidCastException
                    ' Wraps the failed cast for CustomDate3 in the same way as the other guarded
                    ' date getters.
                    Throw New StrongTypingException("The value for column 'CustomDate3' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtCustomer.CustomDate3Column) = value
            End Set
        End Property

        Public Function IsCustomDate3Null() As Boolean
            Return Me.IsNull(Me.m_dtCustomer.CustomDate3Column)
        End Function

        Public Sub SetCustomDate3Null()
            Me(Me.m_dtCustomer.CustomDate3Column) = System.Convert.DBNull
        End Sub

        Public Property CustomDate4() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtCustomer.CustomDate4Column), Date)
                Catch e As InvalidCastException
                    ' The inner InvalidCastException remains attached, so a handler can still
                    ' inspect the original conversion failure.
                    Throw New StrongTypingException("The value for column 'CustomDate4' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtCustomer.CustomDate4Column) = value
            End Set
        End Property

        Public Function IsCustomDate4Null() As Boolean
            Return Me.IsNull(Me.m_dtCustomer.CustomDate4Column)
        End Function

        Public Sub SetCustomDate4Null()
            Me(Me.m_dtCustomer.CustomDate4Column) = System.Convert.DBNull
        End Sub

        Public Property CustomDate5() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtCustomer.CustomDate5Column), Date)
                Catch e As InvalidCastException
                    ' CustomDate5 is the last of the guarded custom dates; its Is/Set null pair
                    ' below follows the same rules.
                    Throw New StrongTypingException("The value for column 'CustomDate5' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtCustomer.CustomDate5Column) = value
            End Set
        End Property

        Public Function IsCustomDate5Null() As Boolean
            Return Me.IsNull(Me.m_dtCustomer.CustomDate5Column)
        End Function

        Public Sub SetCustomDate5Null()
            Me(Me.m_dtCustomer.CustomDate5Column) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' The number properties have no Try block and no Is/Set null pair, so a DBNull here
        ''' surfaces as the conversion's own exception rather than as StrongTypingException.
        ''' </summary>
        Public Property CustomNumber1() As Double
            Get
                ' CType from Object to Double goes through the Visual Basic conversion routines,
                ' so the stored value is converted rather than merely unboxed.
                Return CType(Me(Me.m_dtCustomer.CustomNumber1Column), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtCustomer.CustomNumber1Column) = value
            End Set
        End Property

        Public Property CustomNumber2() As Double
            Get
                Return CType(Me(Me.m_dtCustomer.CustomNumber2Column), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtCustomer.CustomNumber2Column) = value
            End Set
        End Property

        Public Property CustomNumber3() As Double
            Get
                Return CType(Me(Me.m_dtCustomer.CustomNumber3Column), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtCustomer.CustomNumber3Column) = value
            End Set
        End Property

        Public Property CustomNumber4() As Double
            Get
                Return CType(Me(Me.m_dtCustomer.CustomNumber4Column), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtCustomer.CustomNumber4Column) = value
            End Set
        End Property

        Public Property CustomNumber5() As Double
            Get
                Return CType(Me(Me.m_dtCustomer.CustomNumber5Column), Double)
            End Get
            Set(ByVal value As Double)
                Me(Me.m_dtCustomer.CustomNumber5Column) = value
            End Set
        End Property

        ''' <summary>
        ''' Text properties are unguarded too: the value goes through CType to String with no null
        ''' test, so a DBNull is not mapped to StrongTypingException the way Notes is.
        ''' </summary>
        Public Property CustomText1() As String
            Get
                Return CType(Me(Me.m_dtCustomer.CustomText1Column), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.CustomText1Column) = value
            End Set
        End Property

        Public Property CustomText2() As String
            Get
                Return CType(Me(Me.m_dtCustomer.CustomText2Column), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.CustomText2Column) = value
            End Set
        End Property

        Public Property CustomText3() As String
            Get
                Return CType(Me(Me.m_dtCustomer.CustomText3Column), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.CustomText3Column) = value
            End Set
        End Property

        Public Property CustomText4() As String
            Get
                Return CType(Me(Me.m_dtCustomer.CustomText4Column), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.CustomText4Column) = value
            End Set
        End Property

        Public Property CustomText5() As String
            Get
                Return CType(Me(Me.m_dtCustomer.CustomText5Column), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.CustomText5Column) = value
            End Set
        End Property

        ''' <summary>
        ''' Boolean flag column read with CType and no null test; DBNull fails in the conversion.
        ''' </summary>
        Public Property GlobalCustomer() As Boolean
            Get
                Return CType(Me(Me.m_dtCustomer.GlobalCustomerColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtCustomer.GlobalCustomerColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Integer column with no null pair; HQID, PrimaryShipToID, StoreID, ID and the other ID
        ''' columns all follow this shape.
        ''' </summary>
        Public Property HQID() As Integer
            Get
                Return CType(Me(Me.m_dtCustomer.HQIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCustomer.HQIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' LastStartingDate and LastClosingDate are the only dates outside the CustomDate group
        ''' with a null guard; LastUpdated, AccountOpened and LastVisit read their columns directly.
        ''' </summary>
        Public Property LastStartingDate() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtCustomer.LastStartingDateColumn), Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'LastStartingDate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtCustomer.LastStartingDateColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Test this before reading LastStartingDate; True means the getter would throw
        ''' StrongTypingException.
        ''' </summary>
        Public Function IsLastStartingDateNull() As Boolean
            Return Me.IsNull(Me.m_dtCustomer.LastStartingDateColumn)
        End Function

        Public Sub SetLastStartingDateNull()
            ' Stores DBNull.Value so that IsLastStartingDateNull reports True afterwards.
            Me(Me.m_dtCustomer.LastStartingDateColumn) = System.Convert.DBNull
        End Sub

        Public Property LastClosingDate() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtCustomer.LastClosingDateColumn), Date)
                Catch e As InvalidCastException
                    ' Same wrapping as the other guarded dates, for the closing-date column.
                    Throw New StrongTypingException("The value for column 'LastClosingDate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtCustomer.LastClosingDateColumn) = value
            End Set
        End Property

        Public Function IsLastClosingDateNull() As Boolean
            Return Me.IsNull(Me.m_dtCustomer.LastClosingDateColumn)
        End Function

        Public Sub SetLastClosingDateNull()
            ' Clears LastClosingDate to DBNull; reads throw until a Date is assigned again.
            Me(Me.m_dtCustomer.LastClosingDateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' No Try and no null pair here, so a DBNull in LastUpdated fails directly in CType.
        ''' </summary>
        Public Property LastUpdated() As Date
            Get
                Return CType(Me(Me.m_dtCustomer.LastUpdatedColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtCustomer.LastUpdatedColumn) = value
            End Set
        End Property

        Public Property LimitPurchase() As Boolean
            Get
                Return CType(Me(Me.m_dtCustomer.LimitPurchaseColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtCustomer.LimitPurchaseColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Decimal balance column; the getter converts the stored object with CType and has no null
        ''' handling.
        ''' </summary>
        Public Property LastClosingBalance() As Decimal
            Get
                Return CType(Me(Me.m_dtCustomer.LastClosingBalanceColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtCustomer.LastClosingBalanceColumn) = value
            End Set
        End Property

        Public Property PrimaryShipToID() As Integer
            Get
                Return CType(Me(Me.m_dtCustomer.PrimaryShipToIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCustomer.PrimaryShipToIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' State here is a column value read as text, separate from the row's DataRow.RowState.
        ''' </summary>
        Public Property State() As String
            Get
                Return CType(Me(Me.m_dtCustomer.StateColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.StateColumn) = value
            End Set
        End Property

        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtCustomer.StoreIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCustomer.StoreIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' The ID column is read and written like every other Integer column, with no null handling
        ''' of its own.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtCustomer.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCustomer.IDColumn) = value
            End Set
        End Property

        Public Property LayawayCustomer() As Boolean
            Get
                Return CType(Me(Me.m_dtCustomer.LayawayCustomerColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtCustomer.LayawayCustomerColumn) = value
            End Set
        End Property

        Public Property Employee() As Boolean
            Get
                Return CType(Me(Me.m_dtCustomer.EmployeeColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtCustomer.EmployeeColumn) = value
            End Set
        End Property

        Public Property FirstName() As String
            Get
                Return CType(Me(Me.m_dtCustomer.FirstNameColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.FirstNameColumn) = value
            End Set
        End Property

        Public Property LastName() As String
            Get
                Return CType(Me(Me.m_dtCustomer.LastNameColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.LastNameColumn) = value
            End Set
        End Property

        Public Property Address() As String
            Get
                Return CType(Me(Me.m_dtCustomer.AddressColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.AddressColumn) = value
            End Set
        End Property

        Public Property City() As String
            Get
                Return CType(Me(Me.m_dtCustomer.CityColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.CityColumn) = value
            End Set
        End Property

        Public Property Zip() As String
            Get
                Return CType(Me(Me.m_dtCustomer.ZipColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.ZipColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Monetary columns AccountBalance, CreditLimit, TotalSales, TotalSavings and Vouchers all
        ''' use Decimal and share this unguarded getter shape.
        ''' </summary>
        Public Property AccountBalance() As Decimal
            Get
                Return CType(Me(Me.m_dtCustomer.AccountBalanceColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtCustomer.AccountBalanceColumn) = value
            End Set
        End Property

        Public Property CreditLimit() As Decimal
            Get
                Return CType(Me(Me.m_dtCustomer.CreditLimitColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtCustomer.CreditLimitColumn) = value
            End Set
        End Property

        Public Property TotalSales() As Decimal
            Get
                Return CType(Me(Me.m_dtCustomer.TotalSalesColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtCustomer.TotalSalesColumn) = value
            End Set
        End Property

        Public Property AccountOpened() As Date
            Get
                Return CType(Me(Me.m_dtCustomer.AccountOpenedColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtCustomer.AccountOpenedColumn) = value
            End Set
        End Property

        Public Property LastVisit() As Date
            Get
                Return CType(Me(Me.m_dtCustomer.LastVisitColumn), Date)
            End Get
            Set(ByVal value As Date)
                Me(Me.m_dtCustomer.LastVisitColumn) = value
            End Set
        End Property

        Public Property TotalVisits() As Integer
            Get
                Return CType(Me(Me.m_dtCustomer.TotalVisitsColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCustomer.TotalVisitsColumn) = value
            End Set
        End Property

        Public Property TotalSavings() As Decimal
            Get
                Return CType(Me(Me.m_dtCustomer.TotalSavingsColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtCustomer.TotalSavingsColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' CurrentDiscount is exposed as Single, so the stored value is converted to single
        ''' precision on each read.
        ''' </summary>
        Public Property CurrentDiscount() As Single
            Get
                Return CType(Me(Me.m_dtCustomer.CurrentDiscountColumn), Single)
            End Get
            Set(ByVal value As Single)
                Me(Me.m_dtCustomer.CurrentDiscountColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Short limits values written through this setter to the range −32768 to 32767.
        ''' </summary>
        Public Property PriceLevel() As Short
            Get
                Return CType(Me(Me.m_dtCustomer.PriceLevelColumn), Short)
            End Get
            Set(ByVal value As Short)
                Me(Me.m_dtCustomer.PriceLevelColumn) = value
            End Set
        End Property

        Public Property TaxExempt() As Boolean
            Get
                Return CType(Me(Me.m_dtCustomer.TaxExemptColumn), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me(Me.m_dtCustomer.TaxExemptColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Notes is the only text property with a null guard and an Is/Set null pair; every other
        ''' text getter converts without one.
        ''' </summary>
        Public Property Notes() As String
            Get
                Try
                    Return CType(Me(Me.m_dtCustomer.NotesColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Notes' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.NotesColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Check this before reading Notes, since a DBNull there turns into StrongTypingException.
        ''' </summary>
        Public Function IsNotesNull() As Boolean
            Return Me.IsNull(Me.m_dtCustomer.NotesColumn)
        End Function

        Public Sub SetNotesNull()
            ' Stores DBNull.Value, which is a different value from an empty string; IsNotesNull is
            ' True only after this.
            Me(Me.m_dtCustomer.NotesColumn) = System.Convert.DBNull
        End Sub

        Public Property Title() As String
            Get
                Return CType(Me(Me.m_dtCustomer.TitleColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.TitleColumn) = value
            End Set
        End Property

        Public Property EmailAddress() As String
            Get
                Return CType(Me(Me.m_dtCustomer.EmailAddressColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.EmailAddressColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' CType to Byte() succeeds only when the column holds a byte array; DBNull or any other
        ''' object ends in the catch below.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtCustomer.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtCustomer.DBTimeStampColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' True when the column holds DBNull; test this before reading DBTimeStamp.
        ''' </summary>
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtCustomer.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            ' Sets the byte-array column to DBNull.Value so IsDBTimeStampNull reports True
            ' afterwards.
            Me(Me.m_dtCustomer.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property TaxNumber() As String
            Get
                Return CType(Me(Me.m_dtCustomer.TaxNumberColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.TaxNumberColumn) = value
            End Set
        End Property

        Public Property PictureName() As String
            Get
                Return CType(Me(Me.m_dtCustomer.PictureNameColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.PictureNameColumn) = value
            End Set
        End Property

        Public Property DefaultShippingServiceID() As Integer
            Get
                Return CType(Me(Me.m_dtCustomer.DefaultShippingServiceIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCustomer.DefaultShippingServiceIDColumn) = value
            End Set
        End Property

        Public Property PhoneNumber() As String
            Get
                Return CType(Me(Me.m_dtCustomer.PhoneNumberColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.PhoneNumberColumn) = value
            End Set
        End Property

        Public Property FaxNumber() As String
            Get
                Return CType(Me(Me.m_dtCustomer.FaxNumberColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtCustomer.FaxNumberColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' CashierID and SalesRepID are plain Integer columns with no null pair.
        ''' </summary>
        Public Property CashierID() As Integer
            Get
                Return CType(Me(Me.m_dtCustomer.CashierIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCustomer.CashierIDColumn) = value
            End Set
        End Property

        Public Property SalesRepID() As Integer
            Get
                Return CType(Me(Me.m_dtCustomer.SalesRepIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCustomer.SalesRepIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Vouchers is a Decimal column read without a null test.
        ''' </summary>
        Public Property Vouchers() As Decimal
            Get
                Return CType(Me(Me.m_dtCustomer.VouchersColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtCustomer.VouchersColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' ValneVikRecordID is the only Integer property with a null guard; the other ID columns
        ''' convert without one.
        ''' </summary>
        Public Property ValneVikRecordID() As Integer
            Get
                Try
                    ' An empty ValneVikRecordID throws StrongTypingException. Test IsValneVikRecordIDNull
                    ' before reading.
                    Return CType(Me(Me.m_dtCustomer.ValneVikRecordIDColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ValneVikRecordID' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtCustomer.ValneVikRecordIDColumn) = value
            End Set
        End Property

        Public Function IsValneVikRecordIDNull() As Boolean
            ' Uses DataRow.IsNull on the ValneVikRecordID column, as the other null tests do.
            Return Me.IsNull(Me.m_dtCustomer.ValneVikRecordIDColumn)
        End Function

        Public Sub SetValneVikRecordIDNull()
            ' After this call IsValneVikRecordIDNull returns True, and reading ValneVikRecordID throws
            ' until an Integer is stored again.
            Me(Me.m_dtCustomer.ValneVikRecordIDColumn) = System.Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Carries one row and the DataRowAction applied to it; both are fixed when the object is built
    ''' and exposed only through read-only properties.
    ''' </summary>
    Friend Class clsDtCustomerRowChangeEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' Holds the row the event concerns; it is set once in the constructor and never
        ''' reassigned.
        ''' </summary>
        Private eventRow As clsDrCustomer
        ''' <summary>
        ''' Holds the DataRowAction describing what happened to the row.
        ''' </summary>
        Private eventAction As DataRowAction

        ''' <summary>
        ''' Stores both arguments unchanged and performs no check on them, so a Nothing row is kept
        ''' and passed on as is.
        ''' </summary>
        Public Sub New( _
                    ByVal row As clsDrCustomer, _
                    ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        ''' <summary>
        ''' Returns the same row reference that was passed to the constructor, so a handler that
        ''' changes it changes the row held in the table.
        ''' </summary>
        Public ReadOnly Property Row() As clsDrCustomer
            Get
                Return Me.eventRow
            End Get
        End Property

        ''' <summary>
        ''' DataRowAction comes from System.Data and names the change, for example Add, Change,
        ''' Delete, Commit or Rollback.
        ''' </summary>
        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
