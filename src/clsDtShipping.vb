Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbShipping

    ''' <summary>
    ''' Finds the first row of dtTable that matches every parameter, without a trip to the
    ''' database. Each parameter is one condition "Column = value", the column named by the
    ''' parameter name without its "@".
    ''' </summary>
    ''' <returns>The first matching clsDrShipping, or Nothing when no row matches.</returns>
    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtShipping, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDrShipping

        Try
            ' build the filter
            Dim lstrFilter As New Generic.List(Of String)
            ' Each parameter adds one condition and all of them are joined with AND. With no
            ' parameters the filter is an empty string and Select returns every row.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The String test has to stay ahead of IsNumeric, since a numeric-looking string
                ' such as "00123" would otherwise be written unquoted as a number. Embedded quotes
                ' are doubled for the filter syntax, e.g. O'Neil becomes 'O''Neil'.
                If TypeOf (spParam.Value) Is String Then
                    lstrFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf (spParam.Value) Is Boolean Then
                    lstrFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
                ElseIf TypeOf (spParam.Value) Is Date Then
                    ' The invariant culture keeps the date text independent of the machine's
                    ' regional settings.
                    lstrFilter.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                     spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    lstrFilter.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                     spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    Throw New ApplicationException("Cannot select by data type '" & _
                     spParam.Value.GetType.ToString & _
                     "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next

            ' find the records
            Dim larRows() As clsDrShipping = _
             CType(dtTable.Select(String.Join(" AND ", lstrFilter.ToArray)), clsDrShipping())

            ' No match returns Nothing rather than throwing, so callers must test for it. When
            ' several rows match, only the first is returned.
            If larRows Is Nothing OrElse larRows.Length = 0 Then
                Return Nothing
            End If

            Return larRows(0)

        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch exExcept As Exception
            Throw New ApplicationException("clsDbShipping.LookupDataRowFromTable: Error filtering data in table ""Shipping"": " & exExcept.Message, exExcept)
        End Try
    End Function

#Region " clsDtShipping nested class "

    ''' <summary>
    ''' The Shipping table with every column of the [Shipping] SELECT lists, in their order.
    ''' Rows come back as clsDrShipping, whose last properties are in clsDbShipping.9.vb.
    ''' </summary>
    Friend Class clsDtShipping
        Inherits TypedTableBase(Of clsDrShipping)

        Private m_dcID As DataColumn
        Private m_dcStoreID As DataColumn
        Private m_dcServiceID As DataColumn
        Private m_dcTransactionNumber As DataColumn
        Private m_dcOrderHistoryID As DataColumn
        Private m_dcCharge As DataColumn
        Private m_dcTrackingNumber As DataColumn
        Private m_dcNotes As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcName As DataColumn
        Private m_dcCompany As DataColumn
        Private m_dcAddress As DataColumn
        Private m_dcAddress2 As DataColumn
        Private m_dcCity As DataColumn
        Private m_dcState As DataColumn
        Private m_dcZip As DataColumn
        Private m_dcCountry As DataColumn
        Private m_dcEmailAddress As DataColumn
        Private m_dcStatus As DataColumn
        Private m_dcCODReturnTrackingNumber As DataColumn
        Private m_dcPackagingDate As DataColumn
        Private m_dcNetShipCost As DataColumn
        Private m_dcCarrierName As DataColumn
        Private m_dcServiceName As DataColumn
        Private m_dcTotalWeight As DataColumn
        Private m_dcDeclaredValue As DataColumn
        Private m_dcDateCreated As DataColumn
        Private m_dcDateProcessed As DataColumn
        Private m_dcPhoneNumber As DataColumn
        Private m_dcFaxNumber As DataColumn

        ''' <summary>
        ''' Sets the table name to Shipping, the name Fill and the data set look the table up by, and
        ''' builds every column of the SELECT lists.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "Shipping"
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

        ''' <summary>
        ''' The base constructor restores the columns; InitVars then points the column fields at
        ''' them.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return Me.m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property ServiceIDColumn() As DataColumn
            Get
                Return Me.m_dcServiceID
            End Get
        End Property

        Public ReadOnly Property TransactionNumberColumn() As DataColumn
            Get
                Return Me.m_dcTransactionNumber
            End Get
        End Property

        Public ReadOnly Property OrderHistoryIDColumn() As DataColumn
            Get
                Return Me.m_dcOrderHistoryID
            End Get
        End Property

        Public ReadOnly Property ChargeColumn() As DataColumn
            Get
                Return Me.m_dcCharge
            End Get
        End Property

        Public ReadOnly Property TrackingNumberColumn() As DataColumn
            Get
                Return Me.m_dcTrackingNumber
            End Get
        End Property

        Public ReadOnly Property NotesColumn() As DataColumn
            Get
                Return Me.m_dcNotes
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property NameColumn() As DataColumn
            Get
                Return Me.m_dcName
            End Get
        End Property

        Public ReadOnly Property CompanyColumn() As DataColumn
            Get
                Return Me.m_dcCompany
            End Get
        End Property

        Public ReadOnly Property AddressColumn() As DataColumn
            Get
                Return Me.m_dcAddress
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

        Public ReadOnly Property StateColumn() As DataColumn
            Get
                Return Me.m_dcState
            End Get
        End Property

        Public ReadOnly Property ZipColumn() As DataColumn
            Get
                Return Me.m_dcZip
            End Get
        End Property

        Public ReadOnly Property CountryColumn() As DataColumn
            Get
                Return Me.m_dcCountry
            End Get
        End Property

        Public ReadOnly Property EmailAddressColumn() As DataColumn
            Get
                Return Me.m_dcEmailAddress
            End Get
        End Property

        Public ReadOnly Property StatusColumn() As DataColumn
            Get
                Return Me.m_dcStatus
            End Get
        End Property

        Public ReadOnly Property CODReturnTrackingNumberColumn() As DataColumn
            Get
                Return Me.m_dcCODReturnTrackingNumber
            End Get
        End Property

        Public ReadOnly Property PackagingDateColumn() As DataColumn
            Get
                Return Me.m_dcPackagingDate
            End Get
        End Property

        Public ReadOnly Property NetShipCostColumn() As DataColumn
            Get
                Return Me.m_dcNetShipCost
            End Get
        End Property

        Public ReadOnly Property CarrierNameColumn() As DataColumn
            Get
                Return Me.m_dcCarrierName
            End Get
        End Property

        Public ReadOnly Property ServiceNameColumn() As DataColumn
            Get
                Return Me.m_dcServiceName
            End Get
        End Property

        Public ReadOnly Property TotalWeightColumn() As DataColumn
            Get
                Return Me.m_dcTotalWeight
            End Get
        End Property

        Public ReadOnly Property DeclaredValueColumn() As DataColumn
            Get
                Return Me.m_dcDeclaredValue
            End Get
        End Property

        Public ReadOnly Property DateCreatedColumn() As DataColumn
            Get
                Return Me.m_dcDateCreated
            End Get
        End Property

        Public ReadOnly Property DateProcessedColumn() As DataColumn
            Get
                Return Me.m_dcDateProcessed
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

        ''' <summary>
        ''' Rows.Count includes rows marked deleted but not yet accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Throws for an index outside 0 to Count - 1. The cast holds because NewRowFromBuilder
        ''' only produces clsDrShipping.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrShipping
            Get
                Return CType(Me.Rows(index), clsDrShipping)
            End Get
        End Property

        Public Event ShippingRowChanging As ShippingRowChangeEventHandler
        Public Event ShippingRowChanged As ShippingRowChangeEventHandler
        Public Event ShippingRowDeleting As ShippingRowChangeEventHandler
        Public Event ShippingRowDeleted As ShippingRowChangeEventHandler

        Public Overloads Sub AddShippingRow(ByVal row As clsDrShipping)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Creates a row from one value per column except DBTimeStamp, adds it to the table and
        ''' returns it.
        ''' </summary>
        Public Overloads Function AddShippingRow( _
                    ByVal ID As Integer, _
                    ByVal StoreID As Integer, _
                    ByVal ServiceID As Integer, _
                    ByVal TransactionNumber As Integer, _
                    ByVal OrderHistoryID As Integer, _
                    ByVal Charge As Decimal, _
                    ByVal TrackingNumber As String, _
                    ByVal Notes As String, _
                    ByVal Name As String, _
                    ByVal Company As String, _
                    ByVal Address As String, _
                    ByVal Address2 As String, _
                    ByVal City As String, _
                    ByVal State As String, _
                    ByVal Zip As String, _
                    ByVal Country As String, _
                    ByVal EmailAddress As String, _
                    ByVal Status As Integer, _
                    ByVal CODReturnTrackingNumber As String, _
                    ByVal PackagingDate As Date, _
                    ByVal NetShipCost As Decimal, _
                    ByVal CarrierName As String, _
                    ByVal ServiceName As String, _
                    ByVal TotalWeight As Double, _
                    ByVal DeclaredValue As Decimal, _
                    ByVal DateCreated As Date, _
                    ByVal DateProcessed As Date, _
                    ByVal PhoneNumber As String, _
                    ByVal FaxNumber As String) As clsDrShipping
            Dim rowShipping As clsDrShipping = CType(Me.NewRow, clsDrShipping)
            ' Values go by position, so this order must match the order of Columns.Add in
            ' InitClass. Nothing sits at index 8 for DBTimeStamp, which leaves it DBNull.
            Dim columnValuesArray() As Object = New Object() {ID, StoreID, ServiceID, TransactionNumber, OrderHistoryID, Charge, TrackingNumber, Notes, Nothing, Name, Company, Address, Address2, City, State, Zip, Country, EmailAddress, Status, CODReturnTrackingNumber, PackagingDate, NetShipCost, CarrierName, ServiceName, TotalWeight, DeclaredValue, DateCreated, DateProcessed, PhoneNumber, FaxNumber}
            rowShipping.ItemArray = columnValuesArray
            Me.Rows.Add(rowShipping)
            Return rowShipping
        End Function

        ''' <summary>
        ''' InitVars rebinds the column fields to the clone's own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtShipping = CType(MyBase.Clone, clsDtShipping)
            cln.InitVars()
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtShipping
        End Function

        ''' <summary>
        ''' Looks columns up by name. A missing column leaves its field Nothing, and the typed
        ''' accessors for it then fail.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcStoreID = MyBase.Columns("StoreID")
            Me.m_dcServiceID = MyBase.Columns("ServiceID")
            Me.m_dcTransactionNumber = MyBase.Columns("TransactionNumber")
            Me.m_dcOrderHistoryID = MyBase.Columns("OrderHistoryID")
            Me.m_dcCharge = MyBase.Columns("Charge")
            Me.m_dcTrackingNumber = MyBase.Columns("TrackingNumber")
            Me.m_dcNotes = MyBase.Columns("Notes")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcName = MyBase.Columns("Name")
            Me.m_dcCompany = MyBase.Columns("Company")
            Me.m_dcAddress = MyBase.Columns("Address")
            Me.m_dcAddress2 = MyBase.Columns("Address2")
            Me.m_dcCity = MyBase.Columns("City")
            Me.m_dcState = MyBase.Columns("State")
            Me.m_dcZip = MyBase.Columns("Zip")
            Me.m_dcCountry = MyBase.Columns("Country")
            Me.m_dcEmailAddress = MyBase.Columns("EmailAddress")
            Me.m_dcStatus = MyBase.Columns("Status")
            Me.m_dcCODReturnTrackingNumber = MyBase.Columns("CODReturnTrackingNumber")
            Me.m_dcPackagingDate = MyBase.Columns("PackagingDate")
            Me.m_dcNetShipCost = MyBase.Columns("NetShipCost")
            Me.m_dcCarrierName = MyBase.Columns("CarrierName")
            Me.m_dcServiceName = MyBase.Columns("ServiceName")
            Me.m_dcTotalWeight = MyBase.Columns("TotalWeight")
            Me.m_dcDeclaredValue = MyBase.Columns("DeclaredValue")
            Me.m_dcDateCreated = MyBase.Columns("DateCreated")
            Me.m_dcDateProcessed = MyBase.Columns("DateProcessed")
            Me.m_dcPhoneNumber = MyBase.Columns("PhoneNumber")
            Me.m_dcFaxNumber = MyBase.Columns("FaxNumber")
        End Sub

        ''' <summary>
        ''' Column names and order follow the table's SELECT lists, so Fill finds every column
        ''' here and adds none of its own. Only DBTimeStamp, PackagingDate and DateProcessed accept DBNull.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcStoreID = New DataColumn("StoreID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcStoreID)
            Me.m_dcServiceID = New DataColumn("ServiceID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcServiceID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcServiceID)
            Me.m_dcTransactionNumber = New DataColumn("TransactionNumber", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcTransactionNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTransactionNumber)
            Me.m_dcOrderHistoryID = New DataColumn("OrderHistoryID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcOrderHistoryID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcOrderHistoryID)
            Me.m_dcCharge = New DataColumn("Charge", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcCharge.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCharge)
            Me.m_dcTrackingNumber = New DataColumn("TrackingNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcTrackingNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTrackingNumber)
            Me.m_dcNotes = New DataColumn("Notes", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcNotes.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcNotes)
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(System.Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcName = New DataColumn("Name", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcName.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcName)
            Me.m_dcCompany = New DataColumn("Company", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcCompany.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCompany)
            Me.m_dcAddress = New DataColumn("Address", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcAddress.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAddress)
            Me.m_dcAddress2 = New DataColumn("Address2", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcAddress2.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAddress2)
            Me.m_dcCity = New DataColumn("City", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcCity.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCity)
            Me.m_dcState = New DataColumn("State", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcState.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcState)
            Me.m_dcZip = New DataColumn("Zip", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcZip.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcZip)
            Me.m_dcCountry = New DataColumn("Country", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcCountry.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCountry)
            Me.m_dcEmailAddress = New DataColumn("EmailAddress", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcEmailAddress.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcEmailAddress)
            Me.m_dcStatus = New DataColumn("Status", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            Me.m_dcStatus.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcStatus)
            Me.m_dcCODReturnTrackingNumber = New DataColumn("CODReturnTrackingNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcCODReturnTrackingNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCODReturnTrackingNumber)
            Me.m_dcPackagingDate = New DataColumn("PackagingDate", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcPackagingDate.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcPackagingDate)
            Me.m_dcNetShipCost = New DataColumn("NetShipCost", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcNetShipCost.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcNetShipCost)
            Me.m_dcCarrierName = New DataColumn("CarrierName", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcCarrierName.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCarrierName)
            Me.m_dcServiceName = New DataColumn("ServiceName", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcServiceName.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcServiceName)
            Me.m_dcTotalWeight = New DataColumn("TotalWeight", GetType(System.Double), Nothing, System.Data.MappingType.Element)
            Me.m_dcTotalWeight.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTotalWeight)
            Me.m_dcDeclaredValue = New DataColumn("DeclaredValue", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcDeclaredValue.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDeclaredValue)
            Me.m_dcDateCreated = New DataColumn("DateCreated", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcDateCreated.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDateCreated)
            Me.m_dcDateProcessed = New DataColumn("DateProcessed", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            Me.m_dcDateProcessed.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDateProcessed)
            Me.m_dcPhoneNumber = New DataColumn("PhoneNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcPhoneNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPhoneNumber)
            Me.m_dcFaxNumber = New DataColumn("FaxNumber", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.m_dcFaxNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcFaxNumber)
        End Sub

        Public Function NewShippingRow() As clsDrShipping
            Return CType(Me.NewRow, clsDrShipping)
        End Function

        ''' <summary>
        ''' Makes every row this table creates, Fill's rows included, a clsDrShipping.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As DataRow
            Return New clsDrShipping(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrShipping)
        End Function

        ''' <summary>
        ''' The base handler runs first, then the typed event carries the same row and action.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent ShippingRowChanged(Me, New clsDtShippingRowChangeEventArgs(CType(e.Row, clsDrShipping), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent ShippingRowChanging(Me, New clsDtShippingRowChangeEventArgs(CType(e.Row, clsDrShipping), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent ShippingRowDeleted(Me, New clsDtShippingRowChangeEventArgs(CType(e.Row, clsDrShipping), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent ShippingRowDeleting(Me, New clsDtShippingRowChangeEventArgs(CType(e.Row, clsDrShipping), e.Action))
        End Sub

        ''' <summary>
        ''' Remove drops the row outright. No deleted row is left behind for change tracking, unlike
        ''' DataRow.Delete.
        ''' </summary>
        Public Sub RemoveShippingRow(ByVal row As clsDrShipping)
            Me.Rows.Remove(row)
        End Sub

        Public Delegate Sub ShippingRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtShippingRowChangeEventArgs)

    End Class

#End Region

#Region " clsDrShipping constructor and columns "

    Partial Friend Class clsDrShipping

        ''' <summary>
        ''' The row caches its table for the column lookups in the properties. NewRowFromBuilder
        ''' ensures the table is always clsDtShipping.
        ''' </summary>
        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtShipping = CType(Me.Table, clsDtShipping)
        End Sub

        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtShipping.IDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtShipping.IDColumn) = value
            End Set
        End Property

        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtShipping.StoreIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtShipping.StoreIDColumn) = value
            End Set
        End Property

        Public Property ServiceID() As Integer
            Get
                Return CType(Me(Me.m_dtShipping.ServiceIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtShipping.ServiceIDColumn) = value
            End Set
        End Property

        Public Property TransactionNumber() As Integer
            Get
                Return CType(Me(Me.m_dtShipping.TransactionNumberColumn),Integer)
            End Get
            Set
                Me(Me.m_dtShipping.TransactionNumberColumn) = value
            End Set
        End Property

        Public Property OrderHistoryID() As Integer
            Get
                Return CType(Me(Me.m_dtShipping.OrderHistoryIDColumn),Integer)
            End Get
            Set
                Me(Me.m_dtShipping.OrderHistoryIDColumn) = value
            End Set
        End Property

        Public Property Charge() As Decimal
            Get
                Return CType(Me(Me.m_dtShipping.ChargeColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtShipping.ChargeColumn) = value
            End Set
        End Property

        Public Property TrackingNumber() As String
            Get
                Return CType(Me(Me.m_dtShipping.TrackingNumberColumn),String)
            End Get
            Set
                Me(Me.m_dtShipping.TrackingNumberColumn) = value
            End Set
        End Property

        Public Property Notes() As String
            Get
                Return CType(Me(Me.m_dtShipping.NotesColumn),String)
            End Get
            Set
                Me(Me.m_dtShipping.NotesColumn) = value
            End Set
        End Property

        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtShipping.DBTimeStampColumn),Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.m_dtShipping.DBTimeStampColumn) = value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtShipping.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtShipping.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        Public Property Name() As String
            Get
                Return CType(Me(Me.m_dtShipping.NameColumn),String)
            End Get
            Set
                Me(Me.m_dtShipping.NameColumn) = value
            End Set
        End Property

        Public Property Company() As String
            Get
                Return CType(Me(Me.m_dtShipping.CompanyColumn),String)
            End Get
            Set
                Me(Me.m_dtShipping.CompanyColumn) = value
            End Set
        End Property

        Public Property Address() As String
            Get
                Return CType(Me(Me.m_dtShipping.AddressColumn),String)
            End Get
            Set
                Me(Me.m_dtShipping.AddressColumn) = value
            End Set
        End Property

        Public Property Address2() As String
            Get
                Return CType(Me(Me.m_dtShipping.Address2Column),String)
            End Get
            Set
                Me(Me.m_dtShipping.Address2Column) = value
            End Set
        End Property

        Public Property City() As String
            Get
                Return CType(Me(Me.m_dtShipping.CityColumn),String)
            End Get
            Set
                Me(Me.m_dtShipping.CityColumn) = value
            End Set
        End Property

        Public Property State() As String
            Get
                Return CType(Me(Me.m_dtShipping.StateColumn),String)
            End Get
            Set
                Me(Me.m_dtShipping.StateColumn) = value
            End Set
        End Property

        Public Property Zip() As String
            Get
                Return CType(Me(Me.m_dtShipping.ZipColumn),String)
            End Get
            Set
                Me(Me.m_dtShipping.ZipColumn) = value
            End Set
        End Property

        Public Property Country() As String
            Get
                Return CType(Me(Me.m_dtShipping.CountryColumn),String)
            End Get
            Set
                Me(Me.m_dtShipping.CountryColumn) = value
            End Set
        End Property

        Public Property EmailAddress() As String
            Get
                Return CType(Me(Me.m_dtShipping.EmailAddressColumn),String)
            End Get
            Set
                Me(Me.m_dtShipping.EmailAddressColumn) = value
            End Set
        End Property

        Public Property Status() As Integer
            Get
                Return CType(Me(Me.m_dtShipping.StatusColumn),Integer)
            End Get
            Set
                Me(Me.m_dtShipping.StatusColumn) = value
            End Set
        End Property

        Public Property CODReturnTrackingNumber() As String
            Get
                Return CType(Me(Me.m_dtShipping.CODReturnTrackingNumberColumn),String)
            End Get
            Set
                Me(Me.m_dtShipping.CODReturnTrackingNumberColumn) = value
            End Set
        End Property

        Public Property PackagingDate() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtShipping.PackagingDateColumn),Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'PackagingDate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.m_dtShipping.PackagingDateColumn) = value
            End Set
        End Property

        Public Function IsPackagingDateNull() As Boolean
            Return Me.IsNull(Me.m_dtShipping.PackagingDateColumn)
        End Function

        Public Sub SetPackagingDateNull()
            Me(Me.m_dtShipping.PackagingDateColumn) = System.Convert.DBNull
        End Sub

        Public Property NetShipCost() As Decimal
            Get
                Return CType(Me(Me.m_dtShipping.NetShipCostColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtShipping.NetShipCostColumn) = value
            End Set
        End Property

        Public Property CarrierName() As String
            Get
                Return CType(Me(Me.m_dtShipping.CarrierNameColumn),String)
            End Get
            Set
                Me(Me.m_dtShipping.CarrierNameColumn) = value
            End Set
        End Property

        Public Property ServiceName() As String
            Get
                Return CType(Me(Me.m_dtShipping.ServiceNameColumn),String)
            End Get
            Set
                Me(Me.m_dtShipping.ServiceNameColumn) = value
            End Set
        End Property

        Public Property TotalWeight() As Double
            Get
                Return CType(Me(Me.m_dtShipping.TotalWeightColumn),Double)
            End Get
            Set
                Me(Me.m_dtShipping.TotalWeightColumn) = value
            End Set
        End Property

        Public Property DeclaredValue() As Decimal
            Get
                Return CType(Me(Me.m_dtShipping.DeclaredValueColumn),Decimal)
            End Get
            Set
                Me(Me.m_dtShipping.DeclaredValueColumn) = value
            End Set
        End Property

        Public Property DateCreated() As Date
            Get
                Return CType(Me(Me.m_dtShipping.DateCreatedColumn),Date)
            End Get
            Set
                Me(Me.m_dtShipping.DateCreatedColumn) = value
            End Set
        End Property

        Public Property DateProcessed() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtShipping.DateProcessedColumn),Date)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DateProcessed' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.m_dtShipping.DateProcessedColumn) = value
            End Set
        End Property

        Public Function IsDateProcessedNull() As Boolean
            Return Me.IsNull(Me.m_dtShipping.DateProcessedColumn)
        End Function
    End Class

#End Region

End Class
