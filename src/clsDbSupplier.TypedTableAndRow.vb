' Defines a typed ADO.NET table for supplier records, nested in clsDbSupplier, together with its
' typed row class. clsDtSupplier builds a fixed 38-column schema in InitClass and keeps one
' DataColumn field per column. When the schema arrives another way, through deserialization or
' Clone, InitVars re-binds those fields by name. Rows are created only through the base NewRow,
' which calls NewRowFromBuilder, so every row is a clsDrSupplier. Each clsDrSupplier caches its
' owning table and reads and writes values through that table's column fields. Row changes come in
' through the DataTable row events, and the overrides raise them again as Supplier events that
' carry the typed row.
Option Explicit On
Option Strict On

Partial Friend NotInheritable Class clsDbSupplier

#Region "Class: clsDtSupplier"
	Friend Class clsDtSupplier
		Inherits TypedTableBase(Of clsDrSupplier)
		
        ''' <summary>
        ''' Column fields. InitClass sets them when the table builds its own schema, and InitVars
        ''' looks them up by name otherwise. Every typed row accessor indexes through them, so they
        ''' must point at this table's own columns and not at another table's.
        ''' </summary>
        Private m_dcCountry As DataColumn
        Private m_dcHQID As DataColumn
        Private m_dcLastUpdated As DataColumn
        Private m_dcState As DataColumn
        Private m_dcID As DataColumn
        Private m_dcSupplierName As DataColumn
        Private m_dcContactName As DataColumn
        Private m_dcAddress1 As DataColumn
        Private m_dcAddress2 As DataColumn
        Private m_dcCity As DataColumn
        Private m_dcZip As DataColumn
        Private m_dcEmailAddress As DataColumn
        Private m_dcWebPageAddress As DataColumn
        Private m_dcCode As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcAccountNumber As DataColumn
        Private m_dcTaxNumber As DataColumn
        Private m_dcCurrencyID As DataColumn
        Private m_dcPhoneNumber As DataColumn
        Private m_dcFaxNumber As DataColumn
        Private m_dcCustomText1 As DataColumn
        Private m_dcCustomText2 As DataColumn
        Private m_dcCustomText3 As DataColumn
        Private m_dcCustomText4 As DataColumn
        Private m_dcCustomText5 As DataColumn
        Private m_dcCustomNumber1 As DataColumn
        Private m_dcCustomNumber2 As DataColumn
        Private m_dcCustomNumber3 As DataColumn
        Private m_dcCustomNumber4 As DataColumn
        Private m_dcCustomNumber5 As DataColumn
        Private m_dcCustomDate1 As DataColumn
        Private m_dcCustomDate2 As DataColumn
        Private m_dcCustomDate3 As DataColumn
        Private m_dcCustomDate4 As DataColumn
        Private m_dcCustomDate5 As DataColumn
        Private m_dcNotes As DataColumn
        Private m_dcTerms As DataColumn
        Private m_dcValnevikRecordID As DataColumn
        ''' <summary>
        ''' Public constructor used for a standalone table and by CreateInstance. It builds the full
        ''' schema, so the column fields are ready as soon as construction returns.
        ''' </summary>
        Public Sub New()
            MyBase.New()
		    Me.TableName = "Supplier"
		    Me.BeginInit
		    ' InitClass runs between BeginInit and EndInit, so the table is in its initializing
		    ' state while the 38 columns are added.
		    Me.InitClass
		    Me.EndInit
		End Sub
		
		''' <summary>
		''' Copies only table-level settings from an existing DataTable: name, case sensitivity,
		''' locale, namespace, prefix and minimum capacity. It does not call InitClass or InitVars,
		''' and it copies no columns or rows.
		''' </summary>
		Friend Sub New(ByVal table As DataTable)
		    MyBase.New
		    Me.TableName = table.TableName
	        ' Every comparison here reads table.DataSet, so the source table must belong to a
	        ' DataSet. A setting is copied only when the table overrides the value it would
	        ' otherwise take from its DataSet.
	        If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
	            Me.CaseSensitive = table.CaseSensitive
	        End If
	        ' Locales are compared by their ToString names, so two distinct CultureInfo objects
	        ' for the same culture count as equal and nothing is copied.
	        If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
	            Me.Locale = table.Locale
	        End If
	        If (table.Namespace <> table.DataSet.Namespace) Then
	            Me.Namespace = table.Namespace
	        End If
	        Me.Prefix = table.Prefix
	        Me.MinimumCapacity = table.MinimumCapacity
	    End Sub
		
        ''' <summary>
        ''' Deserialization constructor. The base constructor restores the schema and rows from the
        ''' SerializationInfo.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
		    ' The columns already exist after the base restore, so InitVars only re-binds the
		    ' fields by name. Calling InitClass here would add a second column with each name and
		    ' fail.
		    Me.InitVars
		End Sub
		
        ''' <summary>
        ''' The column properties simply return the cached fields. A property yields Nothing if
        ''' InitVars found no column with that name.
        ''' </summary>
        Public ReadOnly Property CountryColumn() As DataColumn
            Get
                Return Me.m_dcCountry
            End Get
        End Property

        Public ReadOnly Property HQIDColumn() As DataColumn
            Get
                Return Me.m_dcHQID
            End Get
        End Property

        Public ReadOnly Property LastUpdatedColumn() As DataColumn
            Get
                Return Me.m_dcLastUpdated
            End Get
        End Property

        Public ReadOnly Property StateColumn() As DataColumn
            Get
                Return Me.m_dcState
            End Get
        End Property

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property SupplierNameColumn() As DataColumn
            Get
                Return Me.m_dcSupplierName
            End Get
        End Property

        Public ReadOnly Property ContactNameColumn() As DataColumn
            Get
                Return Me.m_dcContactName
            End Get
        End Property

        Public ReadOnly Property Address1Column() As DataColumn
            Get
                Return Me.m_dcAddress1
            End Get
        End Property

        Public ReadOnly Property Address2Column() As DataColumn
            Get
                Return Me.m_dcAddress2
            End Get
        End Property

        Public ReadOnly Property CityColumn() As DataColumn
            Get
                Return Me.m_dcCity
            End Get
        End Property

        Public ReadOnly Property ZipColumn() As DataColumn
            Get
                Return Me.m_dcZip
            End Get
        End Property

        Public ReadOnly Property EmailAddressColumn() As DataColumn
            Get
                Return Me.m_dcEmailAddress
            End Get
        End Property

        Public ReadOnly Property WebPageAddressColumn() As DataColumn
            Get
                Return Me.m_dcWebPageAddress
            End Get
        End Property

        Public ReadOnly Property CodeColumn() As DataColumn
            Get
                Return Me.m_dcCode
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property AccountNumberColumn() As DataColumn
            Get
                Return Me.m_dcAccountNumber
            End Get
        End Property

        Public ReadOnly Property TaxNumberColumn() As DataColumn
            Get
                Return Me.m_dcTaxNumber
            End Get
        End Property

        Public ReadOnly Property CurrencyIDColumn() As DataColumn
            Get
                Return Me.m_dcCurrencyID
            End Get
        End Property

        Public ReadOnly Property PhoneNumberColumn() As DataColumn
            Get
                Return Me.m_dcPhoneNumber
            End Get
        End Property

        Public ReadOnly Property FaxNumberColumn() As DataColumn
            Get
                Return Me.m_dcFaxNumber
            End Get
        End Property

        Public ReadOnly Property CustomText1Column() As DataColumn
            Get
                Return Me.m_dcCustomText1
            End Get
        End Property

        Public ReadOnly Property CustomText2Column() As DataColumn
            Get
                Return Me.m_dcCustomText2
            End Get
        End Property

        Public ReadOnly Property CustomText3Column() As DataColumn
            Get
                Return Me.m_dcCustomText3
            End Get
        End Property

        Public ReadOnly Property CustomText4Column() As DataColumn
            Get
                Return Me.m_dcCustomText4
            End Get
        End Property

        Public ReadOnly Property CustomText5Column() As DataColumn
            Get
                Return Me.m_dcCustomText5
            End Get
        End Property

        Public ReadOnly Property CustomNumber1Column() As DataColumn
            Get
                Return Me.m_dcCustomNumber1
            End Get
        End Property

        Public ReadOnly Property CustomNumber2Column() As DataColumn
            Get
                Return Me.m_dcCustomNumber2
            End Get
        End Property

        Public ReadOnly Property CustomNumber3Column() As DataColumn
            Get
                Return Me.m_dcCustomNumber3
            End Get
        End Property

        Public ReadOnly Property CustomNumber4Column() As DataColumn
            Get
                Return Me.m_dcCustomNumber4
            End Get
        End Property

        Public ReadOnly Property CustomNumber5Column() As DataColumn
            Get
                Return Me.m_dcCustomNumber5
            End Get
        End Property

        Public ReadOnly Property CustomDate1Column() As DataColumn
            Get
                Return Me.m_dcCustomDate1
            End Get
        End Property

        Public ReadOnly Property CustomDate2Column() As DataColumn
            Get
                Return Me.m_dcCustomDate2
            End Get
        End Property

        Public ReadOnly Property CustomDate3Column() As DataColumn
            Get
                Return Me.m_dcCustomDate3
            End Get
        End Property

        Public ReadOnly Property CustomDate4Column() As DataColumn
            Get
                Return Me.m_dcCustomDate4
            End Get
        End Property

        Public ReadOnly Property CustomDate5Column() As DataColumn
            Get
                Return Me.m_dcCustomDate5
            End Get
        End Property

        Public ReadOnly Property NotesColumn() As DataColumn
            Get
                Return Me.m_dcNotes
            End Get
        End Property

        Public ReadOnly Property TermsColumn() As DataColumn
            Get
                Return Me.m_dcTerms
            End Get
        End Property

        Public ReadOnly Property ValnevikRecordIDColumn() As DataColumn
            Get
                Return Me.m_dcValnevikRecordID
            End Get
        End Property
        
        ''' <summary>
        ''' Reads Rows.Count, which still includes rows marked Deleted until their changes are
        ''' accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Typed indexer over Rows. The cast cannot fail, because NewRowFromBuilder makes every row
        ''' a clsDrSupplier. An index outside 0 to Count - 1 throws from the Rows collection.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrSupplier
            Get
                Return CType(Me.Rows(index),clsDrSupplier)
            End Get
        End Property

        ''' <summary>
        ''' These four events are raised only from the OnRow overrides below, after the base
        ''' DataTable handlers have run. Each event is raised only when a handler is attached.
        ''' </summary>
        Public Event SupplierRowChanging As SupplierRowChangeEventHandler
        Public Event SupplierRowChanged As SupplierRowChangeEventHandler
        Public Event SupplierRowDeleting As SupplierRowChangeEventHandler
        Public Event SupplierRowDeleted As SupplierRowChangeEventHandler
        
        ''' <summary>
        ''' Adds a row made by NewSupplierRow on this table. Rows.Add checks the non-null columns at
        ''' this point, so every column that rejects DBNull must be filled first.
        ''' </summary>
        Public Overloads Sub AddSupplierRow(ByVal row As clsDrSupplier)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Builds, fills and adds a row in one call, then returns that row. Because the Date
        ''' parameters cannot be Nothing, LastUpdated and CustomDate1 to 5 always receive a real
        ''' date here. A Nothing Date becomes 1/1/0001, not DBNull. The same holds for
        ''' ValnevikRecordID, so the nullable date columns can stay DBNull only on rows built
        ''' through NewSupplierRow.
        ''' </summary>
        Public Overloads Function AddSupplierRow( _
                    ByVal Country As String, _
                    ByVal HQID As Integer, _
                    ByVal LastUpdated As Date, _
                    ByVal State As String, _
                    ByVal ID As Integer, _
                    ByVal SupplierName As String, _
                    ByVal ContactName As String, _
                    ByVal Address1 As String, _
                    ByVal Address2 As String, _
                    ByVal City As String, _
                    ByVal Zip As String, _
                    ByVal EmailAddress As String, _
                    ByVal WebPageAddress As String, _
                    ByVal Code As String, _
                    ByVal AccountNumber As String, _
                    ByVal TaxNumber As String, _
                    ByVal CurrencyID As Integer, _
                    ByVal PhoneNumber As String, _
                    ByVal FaxNumber As String, _
                    ByVal CustomText1 As String, _
                    ByVal CustomText2 As String, _
                    ByVal CustomText3 As String, _
                    ByVal CustomText4 As String, _
                    ByVal CustomText5 As String, _
                    ByVal CustomNumber1 As Double, _
                    ByVal CustomNumber2 As Double, _
                    ByVal CustomNumber3 As Double, _
                    ByVal CustomNumber4 As Double, _
                    ByVal CustomNumber5 As Double, _
                    ByVal CustomDate1 As Date, _
                    ByVal CustomDate2 As Date, _
                    ByVal CustomDate3 As Date, _
                    ByVal CustomDate4 As Date, _
                    ByVal CustomDate5 As Date, _
                    ByVal Notes As String, _
                    ByVal Terms As String, _
                    ByVal ValnevikRecordID As Integer) As clsDrSupplier
            ' NewRow goes through NewRowFromBuilder, so the cast to clsDrSupplier always succeeds.
            ' The row is still detached at this point.
            Dim rowclsDrSupplier As clsDrSupplier = CType(Me.NewRow, clsDrSupplier)
            ' The array is positional: element n goes to the column at ordinal n as set by
            ' InitClass. Element 14 is Nothing, which lines up with DBTimeStamp (Country is 0,
            ' Code is 13, AccountNumber is 15), so that column keeps its DBNull default.
            ' Reordering or inserting an element shifts every later value into the wrong column. A
            ' value that cannot convert to its column's type throws, for example a non-numeric
            ' string landing in CurrencyID.
            Dim columnValuesArray() As Object = New Object() {Country, HQID, LastUpdated, State, ID, SupplierName, ContactName, Address1, Address2, City, Zip, EmailAddress, WebPageAddress, Code, Nothing, AccountNumber, TaxNumber, CurrencyID, PhoneNumber, FaxNumber, CustomText1, CustomText2, CustomText3, CustomText4, CustomText5, CustomNumber1, CustomNumber2, CustomNumber3, CustomNumber4, CustomNumber5, CustomDate1, CustomDate2, CustomDate3, CustomDate4, CustomDate5, Notes, Terms, ValnevikRecordID}
            ' The array holds exactly 38 elements, one per column. A longer array throws.
            rowclsDrSupplier.ItemArray = columnValuesArray
            ' Adding checks AllowDBNull, so a Nothing string for any non-null text column is
            ' rejected and the row is not added. Adding also raises RowChanging and RowChanged
            ' with the Add action, which reach the Supplier events.
            Me.Rows.Add(rowclsDrSupplier)
            Return rowclsDrSupplier
        End Function
		
		''' <summary>
		''' The base Clone copies the schema into a fresh typed instance obtained from
		''' CreateInstance.
		''' </summary>
		Public Overrides Function Clone() As DataTable
		    Dim cln As clsDtSupplier = CType(MyBase.Clone,clsDtSupplier)
            ' Re-points the column fields at the clone's own Columns collection, so that typed
            ' accessors on the clone never index with the source table's columns.
            cln.InitVars
		    Return cln
		End Function
		
		''' <summary>
		''' The base class calls this during Clone and Copy, so their results are clsDtSupplier
		''' instances with the full schema, not plain DataTables.
		''' </summary>
		Protected Overrides Function CreateInstance() As DataTable
		    Return New clsDtSupplier()
		End Function
		
        ''' <summary>
        ''' Looks up each column by name. It is used after deserialization and after Clone, when the
        ''' columns exist but the fields are not yet bound to them. A name missing from the Columns
        ''' collection leaves its field Nothing, and any accessor that uses that field then fails.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcCountry = MyBase.Columns("Country")
            Me.m_dcHQID = MyBase.Columns("HQID")
            Me.m_dcLastUpdated = MyBase.Columns("LastUpdated")
            Me.m_dcState = MyBase.Columns("State")
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcSupplierName = MyBase.Columns("SupplierName")
            Me.m_dcContactName = MyBase.Columns("ContactName")
            Me.m_dcAddress1 = MyBase.Columns("Address1")
            Me.m_dcAddress2 = MyBase.Columns("Address2")
            Me.m_dcCity = MyBase.Columns("City")
            Me.m_dcZip = MyBase.Columns("Zip")
            Me.m_dcEmailAddress = MyBase.Columns("EmailAddress")
            Me.m_dcWebPageAddress = MyBase.Columns("WebPageAddress")
            Me.m_dcCode = MyBase.Columns("Code")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcAccountNumber = MyBase.Columns("AccountNumber")
            Me.m_dcTaxNumber = MyBase.Columns("TaxNumber")
            Me.m_dcCurrencyID = MyBase.Columns("CurrencyID")
            Me.m_dcPhoneNumber = MyBase.Columns("PhoneNumber")
            Me.m_dcFaxNumber = MyBase.Columns("FaxNumber")
            Me.m_dcCustomText1 = MyBase.Columns("CustomText1")
            Me.m_dcCustomText2 = MyBase.Columns("CustomText2")
            Me.m_dcCustomText3 = MyBase.Columns("CustomText3")
            Me.m_dcCustomText4 = MyBase.Columns("CustomText4")
            Me.m_dcCustomText5 = MyBase.Columns("CustomText5")
            Me.m_dcCustomNumber1 = MyBase.Columns("CustomNumber1")
            Me.m_dcCustomNumber2 = MyBase.Columns("CustomNumber2")
            Me.m_dcCustomNumber3 = MyBase.Columns("CustomNumber3")
            Me.m_dcCustomNumber4 = MyBase.Columns("CustomNumber4")
            Me.m_dcCustomNumber5 = MyBase.Columns("CustomNumber5")
            Me.m_dcCustomDate1 = MyBase.Columns("CustomDate1")
            Me.m_dcCustomDate2 = MyBase.Columns("CustomDate2")
            Me.m_dcCustomDate3 = MyBase.Columns("CustomDate3")
            Me.m_dcCustomDate4 = MyBase.Columns("CustomDate4")
            Me.m_dcCustomDate5 = MyBase.Columns("CustomDate5")
            Me.m_dcNotes = MyBase.Columns("Notes")
            Me.m_dcTerms = MyBase.Columns("Terms")
            Me.m_dcValnevikRecordID = MyBase.Columns("ValnevikRecordID")
        End Sub
		
        ''' <summary>
        ''' Creates the schema. The order of Columns.Add fixes each column's ordinal, which the
        ''' array in AddSupplierRow relies on. Only DBTimeStamp, CustomDate1 to 5 and ValnevikRecordID
        ''' accept DBNull. No column has a default value, so a new row holds DBNull everywhere until
        ''' values are set.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcCountry = New DataColumn("Country", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcCountry.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcCountry)
            Me.m_dcHQID = New DataColumn("HQID", GetType(System.Int32), Nothing, MappingType.Element)
            Me.m_dcHQID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcHQID)
            Me.m_dcLastUpdated = New DataColumn("LastUpdated", GetType(System.DateTime), Nothing, MappingType.Element)
            Me.m_dcLastUpdated.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcLastUpdated)
            Me.m_dcState = New DataColumn("State", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcState.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcState)
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, MappingType.Element)
            Me.m_dcID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcSupplierName = New DataColumn("SupplierName", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcSupplierName.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcSupplierName)
            Me.m_dcContactName = New DataColumn("ContactName", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcContactName.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcContactName)
            Me.m_dcAddress1 = New DataColumn("Address1", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcAddress1.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcAddress1)
            Me.m_dcAddress2 = New DataColumn("Address2", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcAddress2.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcAddress2)
            Me.m_dcCity = New DataColumn("City", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcCity.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcCity)
            Me.m_dcZip = New DataColumn("Zip", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcZip.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcZip)
            Me.m_dcEmailAddress = New DataColumn("EmailAddress", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcEmailAddress.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcEmailAddress)
            Me.m_dcWebPageAddress = New DataColumn("WebPageAddress", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcWebPageAddress.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcWebPageAddress)
            Me.m_dcCode = New DataColumn("Code", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcCode.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcCode)
            ' DBTimeStamp holds a byte array and accepts DBNull. AddSupplierRow always passes
            ' Nothing here, so rows added through that overload keep DBNull in this column.
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = true
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcAccountNumber = New DataColumn("AccountNumber", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcAccountNumber.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcAccountNumber)
            Me.m_dcTaxNumber = New DataColumn("TaxNumber", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcTaxNumber.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcTaxNumber)
            Me.m_dcCurrencyID = New DataColumn("CurrencyID", GetType(System.Int32), Nothing, MappingType.Element)
            Me.m_dcCurrencyID.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcCurrencyID)
            Me.m_dcPhoneNumber = New DataColumn("PhoneNumber", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcPhoneNumber.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcPhoneNumber)
            Me.m_dcFaxNumber = New DataColumn("FaxNumber", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcFaxNumber.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcFaxNumber)
            Me.m_dcCustomText1 = New DataColumn("CustomText1", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcCustomText1.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcCustomText1)
            Me.m_dcCustomText2 = New DataColumn("CustomText2", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcCustomText2.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcCustomText2)
            Me.m_dcCustomText3 = New DataColumn("CustomText3", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcCustomText3.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcCustomText3)
            Me.m_dcCustomText4 = New DataColumn("CustomText4", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcCustomText4.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcCustomText4)
            Me.m_dcCustomText5 = New DataColumn("CustomText5", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcCustomText5.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcCustomText5)
            Me.m_dcCustomNumber1 = New DataColumn("CustomNumber1", GetType(System.Double), Nothing, MappingType.Element)
            Me.m_dcCustomNumber1.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcCustomNumber1)
            Me.m_dcCustomNumber2 = New DataColumn("CustomNumber2", GetType(System.Double), Nothing, MappingType.Element)
            Me.m_dcCustomNumber2.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcCustomNumber2)
            Me.m_dcCustomNumber3 = New DataColumn("CustomNumber3", GetType(System.Double), Nothing, MappingType.Element)
            Me.m_dcCustomNumber3.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcCustomNumber3)
            Me.m_dcCustomNumber4 = New DataColumn("CustomNumber4", GetType(System.Double), Nothing, MappingType.Element)
            Me.m_dcCustomNumber4.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcCustomNumber4)
            Me.m_dcCustomNumber5 = New DataColumn("CustomNumber5", GetType(System.Double), Nothing, MappingType.Element)
            Me.m_dcCustomNumber5.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcCustomNumber5)
            ' The five CustomDate columns accept DBNull, unlike the CustomNumber and CustomText
            ' columns above, which require a value on every row.
            Me.m_dcCustomDate1 = New DataColumn("CustomDate1", GetType(System.DateTime), Nothing, MappingType.Element)
            Me.m_dcCustomDate1.AllowDBNull = true
            MyBase.Columns.Add(Me.m_dcCustomDate1)
            Me.m_dcCustomDate2 = New DataColumn("CustomDate2", GetType(System.DateTime), Nothing, MappingType.Element)
            Me.m_dcCustomDate2.AllowDBNull = true
            MyBase.Columns.Add(Me.m_dcCustomDate2)
            Me.m_dcCustomDate3 = New DataColumn("CustomDate3", GetType(System.DateTime), Nothing, MappingType.Element)
            Me.m_dcCustomDate3.AllowDBNull = true
            MyBase.Columns.Add(Me.m_dcCustomDate3)
            Me.m_dcCustomDate4 = New DataColumn("CustomDate4", GetType(System.DateTime), Nothing, MappingType.Element)
            Me.m_dcCustomDate4.AllowDBNull = true
            MyBase.Columns.Add(Me.m_dcCustomDate4)
            Me.m_dcCustomDate5 = New DataColumn("CustomDate5", GetType(System.DateTime), Nothing, MappingType.Element)
            Me.m_dcCustomDate5.AllowDBNull = true
            MyBase.Columns.Add(Me.m_dcCustomDate5)
            Me.m_dcNotes = New DataColumn("Notes", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcNotes.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcNotes)
            Me.m_dcTerms = New DataColumn("Terms", GetType(System.String), Nothing, MappingType.Element)
            Me.m_dcTerms.AllowDBNull = false
            MyBase.Columns.Add(Me.m_dcTerms)
            ' ValnevikRecordID may be DBNull on rows built with NewSupplierRow, but AddSupplierRow
            ' always stores an Integer.
            Me.m_dcValnevikRecordID = New DataColumn("ValnevikRecordID", GetType(System.Int32), Nothing, MappingType.Element)
            Me.m_dcValnevikRecordID.AllowDBNull = true
            MyBase.Columns.Add(Me.m_dcValnevikRecordID)
        End Sub
		
        ''' <summary>
        ''' Returns a detached row that every column leaves DBNull. Reading any of its typed
        ''' properties before that column has been set throws. The row joins the table only through
        ''' AddSupplierRow(row).
        ''' </summary>
        Public Function NewSupplierRow() As clsDrSupplier
            Return CType(Me.NewRow,clsDrSupplier)
        End Function
		
		''' <summary>
		''' The base NewRow calls this. It is the single place where rows come into being, so it
		''' guarantees that every row in the table is a clsDrSupplier and that clsDrSupplier's
		''' constructor sees this table.
		''' </summary>
		Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
		    Return New clsDrSupplier(builder)
		End Function
		
		''' <summary>
		''' Reports the typed row class to the base table, which uses it when it needs arrays of
		''' rows.
		''' </summary>
		Protected Overrides Function GetRowType() As System.Type
		    Return GetType(clsDrSupplier)
		End Function
		
		''' <summary>
		''' The base handler runs first, so plain RowChanged subscribers see the change before
		''' SupplierRowChanged subscribers. The cast of e.Row always succeeds, because all rows are
		''' clsDrSupplier.
		''' </summary>
		Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
		    MyBase.OnRowChanged(e)
            ' SupplierRowChangedEvent is the hidden delegate field that VB keeps for the event. It
            ' is Nothing when no handler is attached, and in that case no event-args object is
            ' built.
            If (Not (Me.SupplierRowChangedEvent) Is Nothing) Then
                RaiseEvent SupplierRowChanged(Me, New clsDtSupplierRowChangeEventArgs(CType(e.Row,clsDrSupplier), e.Action))
            End If
        End Sub
		
		''' <summary>
		''' Raised before a change is committed, with the typed row and the pending action. The base
		''' handler runs first, as in OnRowChanged.
		''' </summary>
		Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
		    MyBase.OnRowChanging(e)
            If (Not (Me.SupplierRowChangingEvent) Is Nothing) Then
                RaiseEvent SupplierRowChanging(Me, New clsDtSupplierRowChangeEventArgs(CType(e.Row,clsDrSupplier), e.Action))
            End If
        End Sub
		
		''' <summary>
		''' Raised after a row is deleted, following the same base-first order and handler check as
		''' the other three overrides.
		''' </summary>
		Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
		    MyBase.OnRowDeleted(e)
            If (Not (Me.SupplierRowDeletedEvent) Is Nothing) Then
                RaiseEvent SupplierRowDeleted(Me, New clsDtSupplierRowChangeEventArgs(CType(e.Row,clsDrSupplier), e.Action))
            End If
        End Sub
		
		''' <summary>
		''' Raised before a row is deleted, following the same base-first order and handler check as
		''' the other three overrides.
		''' </summary>
		Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
		    MyBase.OnRowDeleting(e)
            If (Not (Me.SupplierRowDeletingEvent) Is Nothing) Then
                RaiseEvent SupplierRowDeleting(Me, New clsDtSupplierRowChangeEventArgs(CType(e.Row,clsDrSupplier), e.Action))
            End If
        End Sub
		
		''' <summary>
		''' Rows.Remove takes the row out of the collection entirely instead of leaving it marked
		''' Deleted, so no pending delete stays behind for later change processing. It still raises
		''' the deleting and deleted events.
		''' </summary>
		Public Sub RemoveSupplierRow(ByVal row As clsDrSupplier)
			Me.Rows.Remove(row)
		End Sub
		
		''' <summary>
		''' Handler signature for the four Supplier events. The args object carries the typed row
		''' and the DataRowAction.
		''' </summary>
		Public Delegate Sub SupplierRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtSupplierRowChangeEventArgs)
		
	End Class
	
#End Region
	
#Region "Class: clsDrSupplier"
	Partial Friend Class clsDrSupplier
		Inherits DataRow
		
        ''' <summary>
        ''' The owning table, cached once at construction. Every property accessor indexes through
        ''' its column fields.
        ''' </summary>
        Private m_dtSupplier As clsDtSupplier
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Me.Table is set by the builder that clsDtSupplier.NewRowFromBuilder passes in, so
            ' this cast holds for every row the table creates.
            Me.m_dtSupplier = CType(Me.Table, clsDtSupplier)
        End Sub

        ''' <summary>
        ''' Each typed property reads and writes through the owning table's column field, not by
        ''' column name. A column field left Nothing by InitVars makes its accessor fail.
        ''' </summary>
        Public Property Country() As String
            Get
                ' A column still holding DBNull, as on a fresh NewSupplierRow row, makes this
                ' CType throw InvalidCastException, because VB does not convert DBNull to String.
                Return CType(Me(Me.m_dtSupplier.CountryColumn), String)
            End Get
            Set
                ' The write goes through the DataRow indexer. For a row in the table and outside
                ' BeginEdit, it raises RowChanging and RowChanged, so Supplier event handlers run
                ' on every property set.
                Me(Me.m_dtSupplier.CountryColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Integer getter. DBNull in HQID throws InvalidCastException rather than returning 0.
        ''' </summary>
        Public Property HQID() As Integer
            Get
                Return CType(Me(Me.m_dtSupplier.HQIDColumn), Integer)
            End Get
            Set
                Me(Me.m_dtSupplier.HQIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Date getter. It throws on DBNull the same way. A value stored through AddSupplierRow is
        ''' always a real Date.
        ''' </summary>
        Public Property LastUpdated() As Date
            Get
                Return CType(Me(Me.m_dtSupplier.LastUpdatedColumn), Date)
            End Get
            Set
                Me(Me.m_dtSupplier.LastUpdatedColumn) = value
            End Set
        End Property

        Public Property State() As String
            Get
                Return CType(Me(Me.m_dtSupplier.StateColumn), String)
            End Get
            Set
                Me(Me.m_dtSupplier.StateColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' ID is a plain Int32 column with no auto-increment or uniqueness set in InitClass.
        ''' Whatever value the caller supplies is stored, and duplicates are accepted.
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtSupplier.IDColumn), Integer)
            End Get
            Set
                Me(Me.m_dtSupplier.IDColumn) = value
            End Set
        End Property

        Public Property SupplierName() As String
            Get
                Return CType(Me(Me.m_dtSupplier.SupplierNameColumn), String)
            End Get
            Set
                Me(Me.m_dtSupplier.SupplierNameColumn) = value
            End Set
        End Property

        Public Property ContactName() As String
            Get
                Return CType(Me(Me.m_dtSupplier.ContactNameColumn), String)
            End Get
            Set
                Me(Me.m_dtSupplier.ContactNameColumn) = value
            End Set
        End Property

        Public Property Address1() As String
            Get
                Return CType(Me(Me.m_dtSupplier.Address1Column), String)
            End Get
            Set
                Me(Me.m_dtSupplier.Address1Column) = value
            End Set
        End Property

        Public Property Address2() As String
            Get
                Return CType(Me(Me.m_dtSupplier.Address2Column), String)
            End Get
            Set
                Me(Me.m_dtSupplier.Address2Column) = value
            End Set
        End Property

    End Class
	
#End Region
	
End Class
