' Reads tender entries from the SQL Server TenderEntry table and defines a strongly typed table
' and row pair for that table's rows. GetTenderEntryByTransaction runs a grouped query on a
' caller-owned connection and returns a plain DataTable of per-description totals, not the typed
' table. clsDtTenderEntry builds its schema in InitClass, or rebinds its column fields by name in
' InitVars, and the row accessors in clsDrTenderEntry read and write values through those fields.
' The fields are the state the table and its rows share, so every way a table instance is created
' must leave them pointing at columns the table actually holds.
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbTenderEntry


#Region " Fill By Sale Number Data "

    ''' <summary>
    ''' Returns one row per distinct Description for the given transaction, with Amount summed
    ''' across entries; for example, Cash rows of 10.00 and 5.50 on transaction 42 come back as a
    ''' single Cash row of 15.50. The result has only the Description, TransactionNumber and Amount
    ''' columns, so it cannot be treated as a clsDtTenderEntry. The connection belongs to the caller
    ''' and is neither closed nor disposed here.
    ''' </summary>
    Friend Shared Function GetTenderEntryByTransaction(ByVal scConnection As SqlClient.SqlConnection, ByVal intTracsactionNumber As Int32) As DataTable

        Dim dtTenderEntries As DataTable
        Dim strSQL As String
        Dim scCommand As SqlCommand
        Dim sdaDataAdapter As SqlDataAdapter

        ' Any failure, from the connection, the SQL or the fill, is rethrown as an
        ' ApplicationException whose message names the table and carries the original exception as
        ' InnerException, so callers need to catch only that one type.
        Try

            ' Initialise the SQL statement
            strSQL = "SELECT [Description], [TransactionNumber],SUM ([Amount]) as 'Amount'  FROM [TenderEntry]  WHERE TransactionNumber = @TransactionNumber GROUP BY [Description], [TransactionNumber]"

            ' Initialise the SQL command object
            scCommand = New SqlCommand(strSQL, scConnection)
            ' The Using blocks dispose the command and the adapter on every path, including a
            ' throw from Fill, while leaving the shared connection itself untouched.
            Using scCommand
                With scCommand
                    ' Thirty seconds is the wait allowed for this query before SqlClient gives up
                    ' and raises a timeout, which the Catch below turns into an
                    ' ApplicationException.
                    .CommandTimeout = 30
                    ' The transaction number is sent as a typed parameter rather than concatenated
                    ' into the SQL text, so the statement stays fixed and only the value varies
                    ' between calls.
                    .Parameters.Add(New SqlParameter("@TransactionNumber", intTracsactionNumber))
                End With

                ' Initialise the data adapter
                sdaDataAdapter = New SqlDataAdapter(scCommand)
                ' SqlDataAdapter.Fill opens the connection if it is closed and closes it again
                ' afterwards, but leaves an already open connection open. A transaction with no
                ' entries yields a table with the query's columns and zero rows, not Nothing.
                Using sdaDataAdapter

                    ' Create table instance
                    dtTenderEntries = New DataTable("TenderEntry")

                    ' Fill the table by running the SQL command
                    sdaDataAdapter.Fill(dtTenderEntries)

                End Using
            End Using

        Catch excError As Exception
            ' Failed to retrieve data from table
            Throw New ApplicationException("clsDbTenderEntry.GetAccountReceivablePayment: " & _
                                           "Error retrieving data from table " & Chr(34) & "TenderEntry" & Chr(34) & ": " & _
                                           excError.Message, excError)
        End Try

        ' Return the table to the caller
        Return dtTenderEntries

    End Function


#End Region 'Fill By Sale Number Data


    ''' <summary>
    ''' A typed DataTable whose 27 columns are created in InitClass and cached in the m_dc fields
    ''' below, so rows and callers can reach each column without looking it up by name.
    ''' </summary>
    Friend Class clsDtTenderEntry
        Inherits System.Data.TypedTableBase(Of clsDrTenderEntry)

        ''' <summary>
        ''' Each m_dc field must reference a column in this instance's own Columns collection.
        ''' InitClass sets them when it creates the columns, and InitVars sets them again by name
        ''' when the columns already exist.
        ''' </summary>
        Private m_dcBatchNumber As DataColumn
        Private m_dcCreditCardExpiration As DataColumn
        Private m_dcOrderHistoryID As DataColumn
        Private m_dcDropPayoutID As DataColumn
        Private m_dcStoreID As DataColumn
        Private m_dcID As DataColumn
        Private m_dcTransactionNumber As DataColumn
        Private m_dcTenderID As DataColumn
        Private m_dcPaymentID As DataColumn
        Private m_dcDescription As DataColumn
        Private m_dcCreditCardNumber As DataColumn
        Private m_dcCreditCardApprovalCode As DataColumn
        Private m_dcAmount As DataColumn
        Private m_dcAccountHolder As DataColumn
        Private m_dcDBTimeStamp As DataColumn
        Private m_dcRoundingError As DataColumn
        Private m_dcAmountForeign As DataColumn
        Private m_dcBankNumber As DataColumn
        Private m_dcSerialNumber As DataColumn
        Private m_dcState As DataColumn
        Private m_dcLicense As DataColumn
        Private m_dcBirthDate As DataColumn
        Private m_dcTransitNumber As DataColumn
        Private m_dcVisaNetAuthorizationID As DataColumn
        Private m_dcDebitSurcharge As DataColumn
        Private m_dcCashBackSurcharge As DataColumn
        Private m_dcIsCreateNew As DataColumn

        ''' <summary>
        ''' BeginInit and EndInit bracket the schema build so the columns are added as one
        ''' initialisation step; the constructor fixes the table name as TenderEntry.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "TenderEntry"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies naming, case, locale, namespace and capacity settings from an existing table, and
        ''' copies case, locale and namespace only where the source differs from its own DataSet.
        ''' Because the source's DataSet is read, the source table must belong to a DataSet. No
        ''' columns are built here, so the m_dc fields stay Nothing until columns exist and InitVars
        ''' is called.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their culture name string, so two different CultureInfo
            ' objects for the same culture count as equal and nothing is copied.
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
        ''' The base class restores the serialized columns, and InitVars then binds the m_dc fields
        ''' to them by name; without that step every typed accessor would hit a field that is still
        ''' Nothing.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property BatchNumberColumn() As DataColumn
            Get
                Return Me.m_dcBatchNumber
            End Get
        End Property

        Public ReadOnly Property CreditCardExpirationColumn() As DataColumn
            Get
                Return Me.m_dcCreditCardExpiration
            End Get
        End Property

        Public ReadOnly Property OrderHistoryIDColumn() As DataColumn
            Get
                Return Me.m_dcOrderHistoryID
            End Get
        End Property

        Public ReadOnly Property DropPayoutIDColumn() As DataColumn
            Get
                Return Me.m_dcDropPayoutID
            End Get
        End Property

        Public ReadOnly Property StoreIDColumn() As DataColumn
            Get
                Return Me.m_dcStoreID
            End Get
        End Property

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return Me.m_dcID
            End Get
        End Property

        Public ReadOnly Property TransactionNumberColumn() As DataColumn
            Get
                Return Me.m_dcTransactionNumber
            End Get
        End Property

        Public ReadOnly Property TenderIDColumn() As DataColumn
            Get
                Return Me.m_dcTenderID
            End Get
        End Property

        Public ReadOnly Property PaymentIDColumn() As DataColumn
            Get
                Return Me.m_dcPaymentID
            End Get
        End Property

        Public ReadOnly Property DescriptionColumn() As DataColumn
            Get
                Return Me.m_dcDescription
            End Get
        End Property

        Public ReadOnly Property CreditCardNumberColumn() As DataColumn
            Get
                Return Me.m_dcCreditCardNumber
            End Get
        End Property

        Public ReadOnly Property CreditCardApprovalCodeColumn() As DataColumn
            Get
                Return Me.m_dcCreditCardApprovalCode
            End Get
        End Property

        Public ReadOnly Property AmountColumn() As DataColumn
            Get
                Return Me.m_dcAmount
            End Get
        End Property

        Public ReadOnly Property AccountHolderColumn() As DataColumn
            Get
                Return Me.m_dcAccountHolder
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return Me.m_dcDBTimeStamp
            End Get
        End Property

        Public ReadOnly Property RoundingErrorColumn() As DataColumn
            Get
                Return Me.m_dcRoundingError
            End Get
        End Property

        Public ReadOnly Property AmountForeignColumn() As DataColumn
            Get
                Return Me.m_dcAmountForeign
            End Get
        End Property

        Public ReadOnly Property BankNumberColumn() As DataColumn
            Get
                Return Me.m_dcBankNumber
            End Get
        End Property

        Public ReadOnly Property SerialNumberColumn() As DataColumn
            Get
                Return Me.m_dcSerialNumber
            End Get
        End Property

        Public ReadOnly Property StateColumn() As DataColumn
            Get
                Return Me.m_dcState
            End Get
        End Property

        Public ReadOnly Property LicenseColumn() As DataColumn
            Get
                Return Me.m_dcLicense
            End Get
        End Property

        Public ReadOnly Property BirthDateColumn() As DataColumn
            Get
                Return Me.m_dcBirthDate
            End Get
        End Property

        Public ReadOnly Property TransitNumberColumn() As DataColumn
            Get
                Return Me.m_dcTransitNumber
            End Get
        End Property

        Public ReadOnly Property VisaNetAuthorizationIDColumn() As DataColumn
            Get
                Return Me.m_dcVisaNetAuthorizationID
            End Get
        End Property

        Public ReadOnly Property DebitSurchargeColumn() As DataColumn
            Get
                Return Me.m_dcDebitSurcharge
            End Get
        End Property

        Public ReadOnly Property CashBackSurchargeColumn() As DataColumn
            Get
                Return Me.m_dcCashBackSurcharge
            End Get
        End Property

        Public ReadOnly Property IsCreateNewColumn() As DataColumn
            Get
                Return Me.m_dcIsCreateNew
            End Get
        End Property

        ''' <summary>
        ''' Reports the number of rows in Rows, including rows marked Deleted that have not yet been
        ''' accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the row at the given zero-based position to the typed row; an index outside 0
        ''' through Count - 1 throws from the Rows collection.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As clsDrTenderEntry
            Get
                Return CType(Me.Rows(index), clsDrTenderEntry)
            End Get
        End Property

        ''' <summary>
        ''' The four TenderEntryRow events mirror the base RowChanging, RowChanged, RowDeleting and
        ''' RowDeleted events, but hand handlers the row already cast to clsDrTenderEntry.
        ''' </summary>
        Public Event TenderEntryRowChanging As TenderEntryRowChangeEventHandler

        Public Event TenderEntryRowChanged As TenderEntryRowChangeEventHandler

        Public Event TenderEntryRowDeleting As TenderEntryRowChangeEventHandler

        Public Event TenderEntryRowDeleted As TenderEntryRowChangeEventHandler

        ''' <summary>
        ''' The row must come from NewTenderEntryRow on this same table. Adding a row that belongs
        ''' to another table, or one already added, makes Rows.Add throw, and any non-nullable
        ''' column still DBNull causes a NoNullAllowedException.
        ''' </summary>
        Public Overloads Sub AddTenderEntryRow(ByVal row As clsDrTenderEntry)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Creates, fills and adds a row in a single call. Every column except DBTimeStamp receives
        ''' a parameter, and the new row is returned already attached to Rows.
        ''' </summary>
        Public Overloads Function AddTenderEntryRow( _
                    ByVal BatchNumber As Integer, ByVal CreditCardExpiration As String, _
                    ByVal OrderHistoryID As Integer, ByVal DropPayoutID As Integer, _
                    ByVal StoreID As Integer, ByVal ID As Integer, _
                    ByVal TransactionNumber As Integer, ByVal TenderID As Integer, _
                    ByVal PaymentID As Integer, ByVal Description As String, _
                    ByVal CreditCardNumber As String, ByVal CreditCardApprovalCode As String, _
                    ByVal Amount As Decimal, ByVal AccountHolder As String, _
                    ByVal RoundingError As Decimal, ByVal AmountForeign As Decimal, _
                    ByVal BankNumber As String, ByVal SerialNumber As String, _
                    ByVal State As String, ByVal License As String, _
                    ByVal BirthDate As Date, ByVal TransitNumber As String, _
                    ByVal VisaNetAuthorizationID As Integer, _
                    ByVal DebitSurcharge As Decimal, ByVal CashBackSurcharge As Decimal, _
                    ByVal IsCreateNew As Boolean) As clsDrTenderEntry

            Dim rowclsDrTenderEntry As clsDrTenderEntry = CType(Me.NewRow, clsDrTenderEntry)

            ' The array order must match the column order that InitClass creates exactly, since
            ' ItemArray assigns values by position. Nothing sits at position 15, where DBTimeStamp
            ' is, the one column with no parameter and one of only two columns that accept DBNull.
            Dim columnValuesArray() As Object = New Object() {BatchNumber, CreditCardExpiration, _
                        OrderHistoryID, DropPayoutID, _
                        StoreID, ID, _
                        TransactionNumber, TenderID, _
                        PaymentID, Description, _
                        CreditCardNumber, CreditCardApprovalCode, _
                        Amount, AccountHolder, _
                        Nothing, _
                        RoundingError, AmountForeign, _
                        BankNumber, SerialNumber, _
                        State, License, _
                        BirthDate, TransitNumber, _
                        VisaNetAuthorizationID, _
                        DebitSurcharge, CashBackSurcharge, IsCreateNew}
            ' Assigning ItemArray converts each value to its column's type; a value that cannot be
            ' converted throws here, before the row is added.
            rowclsDrTenderEntry.ItemArray = columnValuesArray
            ' Adding the row runs the column constraints and raises the changing and changed
            ' events, so TenderEntryRowChanging and TenderEntryRowChanged fire from this call.
            Me.Rows.Add(rowclsDrTenderEntry)
            Return rowclsDrTenderEntry

        End Function

        ''' <summary>
        ''' DataTable.Clone builds the new instance through CreateInstance and copies the schema.
        ''' InitVars then points the clone's m_dc fields at the clone's own columns, so it does not
        ''' share column objects with this table.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As clsDtTenderEntry = CType(MyBase.Clone, clsDtTenderEntry)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Returning this type is what makes Clone and Copy produce a clsDtTenderEntry rather than
        ''' a plain DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New clsDtTenderEntry()
        End Function

        ''' <summary>
        ''' Looks up each column by its exact name; if a column of that name is missing, the field
        ''' becomes Nothing, and the matching row property then fails when it is used.
        ''' </summary>
        Friend Sub InitVars()
            Me.m_dcBatchNumber = MyBase.Columns("BatchNumber")
            Me.m_dcCreditCardExpiration = MyBase.Columns("CreditCardExpiration")
            Me.m_dcOrderHistoryID = MyBase.Columns("OrderHistoryID")
            Me.m_dcDropPayoutID = MyBase.Columns("DropPayoutID")
            Me.m_dcStoreID = MyBase.Columns("StoreID")
            Me.m_dcID = MyBase.Columns("ID")
            Me.m_dcTransactionNumber = MyBase.Columns("TransactionNumber")
            Me.m_dcTenderID = MyBase.Columns("TenderID")
            Me.m_dcPaymentID = MyBase.Columns("PaymentID")
            Me.m_dcDescription = MyBase.Columns("Description")
            Me.m_dcCreditCardNumber = MyBase.Columns("CreditCardNumber")
            Me.m_dcCreditCardApprovalCode = MyBase.Columns("CreditCardApprovalCode")
            Me.m_dcAmount = MyBase.Columns("Amount")
            Me.m_dcAccountHolder = MyBase.Columns("AccountHolder")
            Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
            Me.m_dcRoundingError = MyBase.Columns("RoundingError")
            Me.m_dcAmountForeign = MyBase.Columns("AmountForeign")
            Me.m_dcBankNumber = MyBase.Columns("BankNumber")
            Me.m_dcSerialNumber = MyBase.Columns("SerialNumber")
            Me.m_dcState = MyBase.Columns("State")
            Me.m_dcLicense = MyBase.Columns("License")
            Me.m_dcBirthDate = MyBase.Columns("BirthDate")
            Me.m_dcTransitNumber = MyBase.Columns("TransitNumber")
            Me.m_dcVisaNetAuthorizationID = MyBase.Columns("VisaNetAuthorizationID")
            Me.m_dcDebitSurcharge = MyBase.Columns("DebitSurcharge")
            Me.m_dcCashBackSurcharge = MyBase.Columns("CashBackSurcharge")
            Me.m_dcIsCreateNew = MyBase.Columns("IsCreateNew")
        End Sub

        ''' <summary>
        ''' Creates all 27 columns in a fixed order and adds them, which sets both the table schema
        ''' and the positional order that AddTenderEntryRow relies on. MappingType.Element makes
        ''' each column an XML element when the table is written as XML.
        ''' </summary>
        Private Sub InitClass()
            Me.m_dcBatchNumber = New DataColumn("BatchNumber", GetType(Integer), Nothing, System.Data.MappingType.Element)
            ' Every column except DBTimeStamp and BirthDate rejects DBNull, so a row cannot be
            ' added until all of those columns hold real values.
            Me.m_dcBatchNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBatchNumber)
            Me.m_dcCreditCardExpiration = New DataColumn("CreditCardExpiration", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcCreditCardExpiration.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCreditCardExpiration)
            Me.m_dcOrderHistoryID = New DataColumn("OrderHistoryID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcOrderHistoryID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcOrderHistoryID)
            Me.m_dcDropPayoutID = New DataColumn("DropPayoutID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcDropPayoutID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDropPayoutID)
            Me.m_dcStoreID = New DataColumn("StoreID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcStoreID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcStoreID)
            Me.m_dcID = New DataColumn("ID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcID)
            Me.m_dcTransactionNumber = New DataColumn("TransactionNumber", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcTransactionNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTransactionNumber)
            Me.m_dcTenderID = New DataColumn("TenderID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcTenderID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTenderID)
            Me.m_dcPaymentID = New DataColumn("PaymentID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcPaymentID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcPaymentID)
            Me.m_dcDescription = New DataColumn("Description", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcDescription.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDescription)
            Me.m_dcCreditCardNumber = New DataColumn("CreditCardNumber", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcCreditCardNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCreditCardNumber)
            Me.m_dcCreditCardApprovalCode = New DataColumn("CreditCardApprovalCode", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcCreditCardApprovalCode.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCreditCardApprovalCode)
            Me.m_dcAmount = New DataColumn("Amount", GetType(Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcAmount.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAmount)
            Me.m_dcAccountHolder = New DataColumn("AccountHolder", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcAccountHolder.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAccountHolder)
            ' DBTimeStamp holds a byte array and accepts DBNull. That lets new rows omit it, as
            ' AddTenderEntryRow does by passing Nothing.
            Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, System.Data.MappingType.Element)
            Me.m_dcDBTimeStamp.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcDBTimeStamp)
            Me.m_dcRoundingError = New DataColumn("RoundingError", GetType(Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcRoundingError.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcRoundingError)
            Me.m_dcAmountForeign = New DataColumn("AmountForeign", GetType(Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcAmountForeign.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcAmountForeign)
            Me.m_dcBankNumber = New DataColumn("BankNumber", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcBankNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcBankNumber)
            Me.m_dcSerialNumber = New DataColumn("SerialNumber", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcSerialNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcSerialNumber)
            Me.m_dcState = New DataColumn("State", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcState.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcState)
            Me.m_dcLicense = New DataColumn("License", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcLicense.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcLicense)
            ' BirthDate is the only other nullable column, but AddTenderEntryRow takes a Date for
            ' it, so rows built through that overload always get a value here.
            Me.m_dcBirthDate = New DataColumn("BirthDate", GetType(Date), Nothing, System.Data.MappingType.Element)
            Me.m_dcBirthDate.AllowDBNull = True
            MyBase.Columns.Add(Me.m_dcBirthDate)
            Me.m_dcTransitNumber = New DataColumn("TransitNumber", GetType(String), Nothing, System.Data.MappingType.Element)
            Me.m_dcTransitNumber.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcTransitNumber)
            Me.m_dcVisaNetAuthorizationID = New DataColumn("VisaNetAuthorizationID", GetType(Integer), Nothing, System.Data.MappingType.Element)
            Me.m_dcVisaNetAuthorizationID.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcVisaNetAuthorizationID)
            Me.m_dcDebitSurcharge = New DataColumn("DebitSurcharge", GetType(Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcDebitSurcharge.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcDebitSurcharge)
            Me.m_dcCashBackSurcharge = New DataColumn("CashBackSurcharge", GetType(Decimal), Nothing, System.Data.MappingType.Element)
            Me.m_dcCashBackSurcharge.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcCashBackSurcharge)
            Me.m_dcIsCreateNew = New DataColumn("IsCreateNew", GetType(Boolean), Nothing, System.Data.MappingType.Element)
            Me.m_dcIsCreateNew.AllowDBNull = False
            MyBase.Columns.Add(Me.m_dcIsCreateNew)
        End Sub

        ''' <summary>
        ''' Returns a detached typed row that uses this table's schema; it must be passed to
        ''' AddTenderEntryRow before it becomes part of Rows.
        ''' </summary>
        Public Function NewTenderEntryRow() As clsDrTenderEntry
            Return CType(Me.NewRow, clsDrTenderEntry)
        End Function

        ''' <summary>
        ''' The base NewRow calls this override, which is why NewRow, NewTenderEntryRow and Fill all
        ''' produce clsDrTenderEntry instances that the typed accessors can cast.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New clsDrTenderEntry(builder)
        End Function

        ''' <summary>
        ''' Tells the base class which row type to use when it allocates typed row arrays.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(clsDrTenderEntry)
        End Function

        ''' <summary>
        ''' The base event is raised first, then the typed event, and only when it has at least one
        ''' handler, so plain RowChanged subscribers always run before TenderEntryRowChanged
        ''' subscribers.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.TenderEntryRowChangedEvent) Is Nothing) Then
                RaiseEvent TenderEntryRowChanged(Me, New clsDtTenderEntryRowChangeEventArgs(CType(e.Row, clsDrTenderEntry), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised before a change is committed; a handler that throws here stops the change, just
        ''' as it would on the base RowChanging event.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.TenderEntryRowChangingEvent) Is Nothing) Then
                RaiseEvent TenderEntryRowChanging(Me, New clsDtTenderEntryRowChangeEventArgs(CType(e.Row, clsDrTenderEntry), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised after a row is deleted. Typed handlers receive the same row object and the Delete
        ''' action reported by the base event.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.TenderEntryRowDeletedEvent) Is Nothing) Then
                RaiseEvent TenderEntryRowDeleted(Me, New clsDtTenderEntryRowChangeEventArgs(CType(e.Row, clsDrTenderEntry), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Raised before the deletion is applied, so handlers still see the row's current values.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.TenderEntryRowDeletingEvent) Is Nothing) Then
                RaiseEvent TenderEntryRowDeleting(Me, New clsDtTenderEntryRowChangeEventArgs(CType(e.Row, clsDrTenderEntry), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Detaches the row from Rows immediately instead of marking it Deleted, so nothing is left
        ''' for a later adapter update to delete from the database.
        ''' </summary>
        Public Sub RemoveTenderEntryRow(ByVal row As clsDrTenderEntry)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Handler signature for the four typed row events; the event args carry the typed row and
        ''' the DataRowAction taken from the base event.
        ''' </summary>
        Delegate Sub TenderEntryRowChangeEventHandler(ByVal sender As Object, ByVal e As clsDtTenderEntryRowChangeEventArgs)

    End Class

    Partial Friend Class clsDrTenderEntry
        Inherits DataRow

        ''' <summary>
        ''' Caches the owning table, cast to clsDtTenderEntry, so each property can reach its column
        ''' through the table's m_dc fields. This works only because the table's NewRowFromBuilder
        ''' override is the one that creates these rows.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.m_dtTenderEntry = CType(Me.Table, clsDtTenderEntry)
        End Sub

        ''' <summary>
        ''' Non-nullable accessors read with CType, so reading a column that still holds DBNull
        ''' throws InvalidCastException. Setters store the value directly, and the column type and
        ''' null rules are checked at that point.
        ''' </summary>
        Public Property BatchNumber() As Integer
            Get
                Return CType(Me(Me.m_dtTenderEntry.BatchNumberColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTenderEntry.BatchNumberColumn) = value
            End Set
        End Property

        Public Property CreditCardExpiration() As String
            Get
                Return CType(Me(Me.m_dtTenderEntry.CreditCardExpirationColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtTenderEntry.CreditCardExpirationColumn) = value
            End Set
        End Property

        Public Property OrderHistoryID() As Integer
            Get
                Return CType(Me(Me.m_dtTenderEntry.OrderHistoryIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTenderEntry.OrderHistoryIDColumn) = value
            End Set
        End Property

        Public Property DropPayoutID() As Integer
            Get
                Return CType(Me(Me.m_dtTenderEntry.DropPayoutIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTenderEntry.DropPayoutIDColumn) = value
            End Set
        End Property

        Public Property StoreID() As Integer
            Get
                Return CType(Me(Me.m_dtTenderEntry.StoreIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTenderEntry.StoreIDColumn) = value
            End Set
        End Property

        Public Property ID() As Integer
            Get
                Return CType(Me(Me.m_dtTenderEntry.IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTenderEntry.IDColumn) = value
            End Set
        End Property

        Public Property TransactionNumber() As Integer
            Get
                Return CType(Me(Me.m_dtTenderEntry.TransactionNumberColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTenderEntry.TransactionNumberColumn) = value
            End Set
        End Property

        Public Property TenderID() As Integer
            Get
                Return CType(Me(Me.m_dtTenderEntry.TenderIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTenderEntry.TenderIDColumn) = value
            End Set
        End Property

        Public Property PaymentID() As Integer
            Get
                Return CType(Me(Me.m_dtTenderEntry.PaymentIDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.m_dtTenderEntry.PaymentIDColumn) = value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return CType(Me(Me.m_dtTenderEntry.DescriptionColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtTenderEntry.DescriptionColumn) = value
            End Set
        End Property

        Public Property CreditCardNumber() As String
            Get
                Return CType(Me(Me.m_dtTenderEntry.CreditCardNumberColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtTenderEntry.CreditCardNumberColumn) = value
            End Set
        End Property

        Public Property CreditCardApprovalCode() As String
            Get
                Return CType(Me(Me.m_dtTenderEntry.CreditCardApprovalCodeColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtTenderEntry.CreditCardApprovalCodeColumn) = value
            End Set
        End Property

        Public Property Amount() As Decimal
            Get
                Return CType(Me(Me.m_dtTenderEntry.AmountColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTenderEntry.AmountColumn) = value
            End Set
        End Property

        Public Property AccountHolder() As String
            Get
                Return CType(Me(Me.m_dtTenderEntry.AccountHolderColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.m_dtTenderEntry.AccountHolderColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' DBTimeStamp is the only accessor here that turns a DBNull read into
        ''' StrongTypingException; call IsDBTimeStampNull first to test for that case without
        ''' catching an exception.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtTenderEntry.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Byte())
                Me(Me.m_dtTenderEntry.DBTimeStampColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Returns True when DBTimeStamp holds DBNull, which is the state AddTenderEntryRow leaves
        ''' it in.
        ''' </summary>
        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtTenderEntry.DBTimeStampColumn)
        End Function

        ''' <summary>
        ''' Clears DBTimeStamp to DBNull. This is allowed only because that column accepts DBNull;
        ''' the same assignment on a non-nullable column would throw.
        ''' </summary>
        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtTenderEntry.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' RoundingError is a non-nullable Decimal column, so reading it before a value is set
        ''' throws InvalidCastException rather than returning zero.
        ''' </summary>
        Public Property RoundingError() As Decimal
            Get
                Return CType(Me(Me.m_dtTenderEntry.RoundingErrorColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.m_dtTenderEntry.RoundingErrorColumn) = value
            End Set
        End Property

    End Class

End Class
