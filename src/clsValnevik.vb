Imports System.Data.Odbc

''' <summary>
''' Reads and writes the VALNEVIK company file through its ODBC driver. Every method takes a
''' connection opened from clsValnevikInterface.GetOdbcConnection and leaves it open. Values go to
''' the driver as ? parameters, in the order they appear in the statement; amounts and quantities
''' go as Double, which the driver takes. A failure is rethrown as an ApplicationException naming
''' the method, with the original kept as InnerException.
''' </summary>
Public Class clsValnevik

    ''' <summary>
    ''' The number of ship-to address lines that a VALNEVIK sale or purchase holds.
    ''' </summary>
    Private Const m_constAddressLines As Integer = 4

#Region " Records "

    ''' <summary>
    ''' A VALNEVIK customer card.
    ''' </summary>
    Public Class ValnevikCustomer
        Public Property RecordID As Integer
        Public Property CompanyName As String = ""
        Public Property FirstName As String = ""
        Public Property LastName As String = ""
        Public Property Salutation As String = ""
        Public Property Address As String = ""
        Public Property City As String = ""
        Public Property State As String = ""
        Public Property Postcode As String = ""
        Public Property Country As String = ""
        Public Property Phone As String = ""
        Public Property Fax As String = ""
        Public Property Email As String = ""
        Public Property AccountBalance As Decimal

        ''' <summary>
        ''' Returns the first customer whose company name equals strName exactly, or Nothing.
        ''' </summary>
        Public Shared Function GetCustomerFromListByName(ByVal lstCustomers As List(Of ValnevikCustomer), ByVal strName As String) As ValnevikCustomer
            For Each objCustomer As ValnevikCustomer In lstCustomers
                If objCustomer.CompanyName = strName Then
                    Return objCustomer
                End If
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' A VALNEVIK supplier card. ID is the card's identification.
    ''' </summary>
    Public Class ValnevikSupplier
        Public Property RecordID As Integer
        Public Property ID As String = ""
        Public Property CompanyName As String = ""
        Public Property FirstName As String = ""
        Public Property LastName As String = ""
        Public Property Address As String = ""
        Public Property City As String = ""
        Public Property State As String = ""
        Public Property Postcode As String = ""
        Public Property Country As String = ""
        Public Property Phone As String = ""
        Public Property Fax As String = ""
        Public Property Email As String = ""
    End Class

    ''' <summary>
    ''' A VALNEVIK employee card.
    ''' </summary>
    Public Class ValnevikEmployee
        Public Property FirstName As String = ""
        Public Property LastName As String = ""

        ''' <summary>
        ''' Returns the first employee whose first and last name, joined by a space, equal strName
        ''' exactly, or Nothing.
        ''' </summary>
        Public Shared Function GetEmployeeFromListByName(ByVal lstEmployees As List(Of ValnevikEmployee), ByVal strName As String) As ValnevikEmployee
            For Each objEmployee As ValnevikEmployee In lstEmployees
                If (objEmployee.FirstName & " " & objEmployee.LastName).Trim = strName Then
                    Return objEmployee
                End If
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' A VALNEVIK job.
    ''' </summary>
    Public Class ValnevikJob
        Public Property JobNumber As String = ""

        ''' <summary>
        ''' Returns the first job whose job number equals strName exactly, or Nothing.
        ''' </summary>
        Public Shared Function GetJobFromListByName(ByVal lstJobs As List(Of ValnevikJob), ByVal strName As String) As ValnevikJob
            For Each objJob As ValnevikJob In lstJobs
                If objJob.JobNumber = strName Then
                    Return objJob
                End If
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' A line of a sale or purchase, or a VALNEVIK item when written with WriteItem (ItemNumber,
    ''' ItemDescription as its name, IncomeAccount).
    ''' </summary>
    Public Class ValnevikItem
        Public Property ItemNumber As String = ""
        Public Property ItemDescription As String = ""
        Public Property ItemQuantity As Decimal
        Public Property ItemExPriceEach As Decimal
        Public Property ItemGST As Decimal
        Public Property Gst As Boolean
        Public Property JobNumber As String = ""
        Public Property IncomeAccount As String = ""

        ''' <summary>
        ''' Returns the first item whose item number equals strItemNumber exactly, or Nothing.
        ''' </summary>
        Public Shared Function GetItemFromListByNumber(ByVal lstItems As List(Of ValnevikItem), ByVal strItemNumber As String) As ValnevikItem
            For Each objItem As ValnevikItem In lstItems
                If objItem.ItemNumber = strItemNumber Then
                    Return objItem
                End If
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' A payment on a sale. DepositAccountNo is the deposit account's number without its dash, e.g.
    ''' 11110 for account 1-1110.
    ''' </summary>
    Public Class ValnevikPayment
        Public Property DepositAccountNo As Integer
        Public Property PaymentAmount As Decimal
        Public Property PaymentMethod As String = ""
    End Class

    ''' <summary>
    ''' A sale to write to VALNEVIK. ShippingAddress holds its lines separated by vbCrLf. The
    ''' salesperson is named by first and last name; with no first and last name the sale has none.
    ''' </summary>
    Public Class ValnevikSale
        Public Property InvoiceNum As String = ""
        Public Property CustomerName As String = ""
        Public Property CustomerPO As String = ""
        Public Property SaleDate As Date
        Public Property PromisedDate As Date
        Public Property ShippingAddress As String = ""
        Public Property SalespersonFirstName As String = ""
        Public Property SalespersonLastName As String = ""
        Public Property Comment As String = ""
        Public Property Memo As String = ""
        Public Property FreightPrice As Decimal
        Public Property Items As New List(Of ValnevikItem)
        Public Property Payment As ValnevikPayment
    End Class

    ''' <summary>
    ''' An open sale read back from VALNEVIK.
    ''' </summary>
    Public Class ValnevikSaleOrder
        Public Property InvoiceNumber As String = ""
        Public Property CardRecordID As Integer
        Public Property InvoiceDate As Date
        Public Property SaleTax As Decimal
        Public Property OutStandingBalance As Decimal
    End Class

    ''' <summary>
    ''' A purchase to write to VALNEVIK. CustomerPO is the purchase number.
    ''' </summary>
    Public Class ValnevikPurchase
        Public Property CustomerPO As String = ""
        Public Property SupplierName As String = ""
        Public Property PurchaseDate As Date
        Public Property ShippingAddress As String = ""
        Public Property Comment As String = ""
        Public Property FreightPrice As Decimal
        Public Property Items As New List(Of ValnevikItem)
    End Class

#End Region

#Region " Read "

    ''' <summary>
    ''' Returns every customer card, by name.
    ''' </summary>
    Public Shared Function ReadCustomers(ByVal cnValnevik As OdbcConnection) As List(Of ValnevikCustomer)

        Try

            Dim lstCustomers As New List(Of ValnevikCustomer)
            Dim dtCustomers As DataTable = GetDataTable(cnValnevik, Nothing, _
             "SELECT CardRecordID, Name, FirstName, LastName, Salutation, Street, City, State, Postcode, Country, Phone, Fax, Email, CurrentBalance FROM Customers ORDER BY Name")

            For Each drCustomer As DataRow In dtCustomers.Rows
                Dim objCustomer As New ValnevikCustomer
                objCustomer.RecordID = CInt(drCustomer("CardRecordID"))
                objCustomer.CompanyName = drCustomer("Name") & ""
                objCustomer.FirstName = drCustomer("FirstName") & ""
                objCustomer.LastName = drCustomer("LastName") & ""
                objCustomer.Salutation = drCustomer("Salutation") & ""
                objCustomer.Address = drCustomer("Street") & ""
                objCustomer.City = drCustomer("City") & ""
                objCustomer.State = drCustomer("State") & ""
                objCustomer.Postcode = drCustomer("Postcode") & ""
                objCustomer.Country = drCustomer("Country") & ""
                objCustomer.Phone = drCustomer("Phone") & ""
                objCustomer.Fax = drCustomer("Fax") & ""
                objCustomer.Email = drCustomer("Email") & ""
                objCustomer.AccountBalance = CDec(drCustomer("CurrentBalance"))
                lstCustomers.Add(objCustomer)
            Next

            Return lstCustomers

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsValnevik.ReadCustomers: Error reading VALNEVIK customers: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns every supplier card, by name.
    ''' </summary>
    Public Shared Function ReadSuppliers(ByVal cnValnevik As OdbcConnection) As List(Of ValnevikSupplier)

        Try

            Dim lstSuppliers As New List(Of ValnevikSupplier)
            Dim dtSuppliers As DataTable = GetDataTable(cnValnevik, Nothing, _
             "SELECT CardRecordID, CardIdentification, Name, FirstName, LastName, Street, City, State, Postcode, Country, Phone, Fax, Email FROM Suppliers ORDER BY Name")

            For Each drSupplier As DataRow In dtSuppliers.Rows
                Dim objSupplier As New ValnevikSupplier
                objSupplier.RecordID = CInt(drSupplier("CardRecordID"))
                objSupplier.ID = drSupplier("CardIdentification") & ""
                objSupplier.CompanyName = drSupplier("Name") & ""
                objSupplier.FirstName = drSupplier("FirstName") & ""
                objSupplier.LastName = drSupplier("LastName") & ""
                objSupplier.Address = drSupplier("Street") & ""
                objSupplier.City = drSupplier("City") & ""
                objSupplier.State = drSupplier("State") & ""
                objSupplier.Postcode = drSupplier("Postcode") & ""
                objSupplier.Country = drSupplier("Country") & ""
                objSupplier.Phone = drSupplier("Phone") & ""
                objSupplier.Fax = drSupplier("Fax") & ""
                objSupplier.Email = drSupplier("Email") & ""
                lstSuppliers.Add(objSupplier)
            Next

            Return lstSuppliers

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsValnevik.ReadSuppliers: Error reading VALNEVIK suppliers: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns every job, by job number.
    ''' </summary>
    Public Shared Function ReadJobs(ByVal cnValnevik As OdbcConnection) As List(Of ValnevikJob)

        Try

            Dim lstJobs As New List(Of ValnevikJob)
            Dim dtJobs As DataTable = GetDataTable(cnValnevik, Nothing, "SELECT JobNumber FROM Jobs ORDER BY JobNumber")

            For Each drJob As DataRow In dtJobs.Rows
                Dim objJob As New ValnevikJob
                objJob.JobNumber = drJob("JobNumber") & ""
                lstJobs.Add(objJob)
            Next

            Return lstJobs

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsValnevik.ReadJobs: Error reading VALNEVIK jobs: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns every employee card, by last and first name.
    ''' </summary>
    Public Shared Function ReadEmployees(ByVal cnValnevik As OdbcConnection) As List(Of ValnevikEmployee)

        Try

            Dim lstEmployees As New List(Of ValnevikEmployee)
            Dim dtEmployees As DataTable = GetDataTable(cnValnevik, Nothing, "SELECT FirstName, LastName FROM Employees ORDER BY LastName, FirstName")

            For Each drEmployee As DataRow In dtEmployees.Rows
                Dim objEmployee As New ValnevikEmployee
                objEmployee.FirstName = drEmployee("FirstName") & ""
                objEmployee.LastName = drEmployee("LastName") & ""
                lstEmployees.Add(objEmployee)
            Next

            Return lstEmployees

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsValnevik.ReadEmployees: Error reading VALNEVIK employees: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns every item, by item number, with its name in ItemDescription and its income account.
    ''' </summary>
    Public Shared Function ReadItems(ByVal cnValnevik As OdbcConnection) As List(Of ValnevikItem)

        Try

            Dim lstItems As New List(Of ValnevikItem)
            Dim dtItems As DataTable = GetDataTable(cnValnevik, Nothing, "SELECT ItemNumber, ItemName, IncomeAccountNumber FROM Items ORDER BY ItemNumber")

            For Each drItem As DataRow In dtItems.Rows
                Dim objItem As New ValnevikItem
                objItem.ItemNumber = drItem("ItemNumber") & ""
                objItem.ItemDescription = drItem("ItemName") & ""
                objItem.IncomeAccount = drItem("IncomeAccountNumber") & ""
                lstItems.Add(objItem)
            Next

            Return lstItems

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsValnevik.ReadItems: Error reading VALNEVIK items: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns the open sales: those with an outstanding balance above zero, oldest first.
    ''' </summary>
    Public Shared Function ReadSale(ByVal cnValnevik As OdbcConnection) As List(Of ValnevikSaleOrder)

        Try

            Dim lstSales As New List(Of ValnevikSaleOrder)
            Dim dtSales As DataTable = GetDataTable(cnValnevik, Nothing, _
             "SELECT InvoiceNumber, CardRecordID, SaleDate, TotalTax, OutstandingBalance FROM Sales WHERE OutstandingBalance > ? ORDER BY SaleID", _
             NewParameter(OdbcType.Double, 0.0))

            For Each drSale As DataRow In dtSales.Rows
                Dim objSale As New ValnevikSaleOrder
                objSale.InvoiceNumber = drSale("InvoiceNumber") & ""
                objSale.CardRecordID = CInt(drSale("CardRecordID"))
                objSale.InvoiceDate = CDate(drSale("SaleDate"))
                objSale.SaleTax = CDec(drSale("TotalTax"))
                objSale.OutStandingBalance = CDec(drSale("OutstandingBalance"))
                lstSales.Add(objSale)
            Next

            Return lstSales

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsValnevik.ReadSale: Error reading VALNEVIK sales: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns the deposit (bank) accounts, with the columns AccountName and AccountNumber (of the
    ''' form "1-1110"), by account number.
    ''' </summary>
    Public Shared Function ReadDepositAccount(ByVal cnValnevik As OdbcConnection) As DataTable

        Try

            Return GetDataTable(cnValnevik, Nothing, _
             "SELECT AccountName, AccountNumber FROM Accounts WHERE AccountType = ? ORDER BY AccountNumber", _
             NewParameter(OdbcType.NVarChar, "Bank"))

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsValnevik.ReadDepositAccount: Error reading VALNEVIK deposit accounts: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' True when the sale with the invoice number strInvoiceNumber exists and still has a balance
    ''' to pay, so a payment can be received against it. With several sales under the number, the
    ''' latest counts.
    ''' </summary>
    Public Shared Function CheckSaleStatusForPayment(ByVal cnValnevik As OdbcConnection, ByVal strInvoiceNumber As String) As Boolean

        Try

            Dim drSale As DataRow = GetSale(cnValnevik, Nothing, strInvoiceNumber)

            Return Not drSale Is Nothing AndAlso CDec(drSale("OutstandingBalance")) > 0

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsValnevik.CheckSaleStatusForPayment: Error reading VALNEVIK sale """ & strInvoiceNumber & """: " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region " Write "

    ''' <summary>
    ''' Writes a sale with its lines for the customer card named CustomerName. The total is the lines'
    ''' ex-tax amounts (rounded to cents) plus their tax plus freight. When Payment is set, its amount
    ''' and method are recorded as paid on the sale and the outstanding balance is what remains.
    ''' The sale and its lines are written together or not at all.
    ''' </summary>
    Public Shared Sub WriteSale(ByVal cnValnevik As OdbcConnection, ByVal objSale As ValnevikSale)

        Try

            Using trValnevik As OdbcTransaction = cnValnevik.BeginTransaction()

                Dim intCardRecordID As Integer = GetCardRecordID(cnValnevik, trValnevik, "Customers", objSale.CustomerName & "")

                ' The salesperson is looked up on both names together.
                Dim objSalespersonID As Object = DBNull.Value
                If (objSale.SalespersonFirstName & objSale.SalespersonLastName) <> "" Then
                    Dim drEmployee As DataRow = LookupDataRow(GetDataTable(cnValnevik, trValnevik, "SELECT CardRecordID, FirstName, LastName FROM Employees"), _
                     New LookupField("FirstName", objSale.SalespersonFirstName & ""), New LookupField("LastName", objSale.SalespersonLastName & ""))
                    If drEmployee Is Nothing Then
                        Throw New ApplicationException("VALNEVIK employee """ & (objSale.SalespersonFirstName & " " & objSale.SalespersonLastName).Trim & """ does not exist.")
                    End If
                    objSalespersonID = CInt(drEmployee("CardRecordID"))
                End If

                Dim decTotalTax As Decimal = 0
                Dim decTotalAmount As Decimal = objSale.FreightPrice
                For Each objItem As ValnevikItem In objSale.Items
                    decTotalTax += objItem.ItemGST
                    decTotalAmount += Math.Round(objItem.ItemExPriceEach * objItem.ItemQuantity, 2) + objItem.ItemGST
                Next

                Dim decAmountPaid As Decimal = 0
                Dim strPaymentMethod As String = ""
                If Not objSale.Payment Is Nothing Then
                    decAmountPaid = objSale.Payment.PaymentAmount
                    strPaymentMethod = objSale.Payment.PaymentMethod & ""
                End If

                Dim astrAddress() As String = SplitAddress(objSale.ShippingAddress)

                Dim objPromisedDate As Object = DBNull.Value
                If objSale.PromisedDate <> Nothing Then
                    objPromisedDate = objSale.PromisedDate
                End If

                ExecuteNonQuery(cnValnevik, trValnevik, _
                 "INSERT INTO Sales (InvoiceNumber, CardRecordID, SaleDate, PromisedDate, CustomerPONumber, ShipToAddressLine1, ShipToAddressLine2, ShipToAddressLine3, ShipToAddressLine4, SalespersonID, Comment, Memo, FreightAmount, TotalTax, TotalAmount, AmountPaid, PaymentMethod, OutstandingBalance) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", _
                 NewParameter(OdbcType.NVarChar, objSale.InvoiceNum & ""), _
                 NewParameter(OdbcType.Int, intCardRecordID), _
                 NewParameter(OdbcType.DateTime, objSale.SaleDate), _
                 NewParameter(OdbcType.DateTime, objPromisedDate), _
                 NewParameter(OdbcType.NVarChar, objSale.CustomerPO & ""), _
                 NewParameter(OdbcType.NVarChar, astrAddress(0)), _
                 NewParameter(OdbcType.NVarChar, astrAddress(1)), _
                 NewParameter(OdbcType.NVarChar, astrAddress(2)), _
                 NewParameter(OdbcType.NVarChar, astrAddress(3)), _
                 NewParameter(OdbcType.Int, objSalespersonID), _
                 NewParameter(OdbcType.NVarChar, objSale.Comment & ""), _
                 NewParameter(OdbcType.NVarChar, objSale.Memo & ""), _
                 NewParameter(OdbcType.Double, CDbl(objSale.FreightPrice)), _
                 NewParameter(OdbcType.Double, CDbl(decTotalTax)), _
                 NewParameter(OdbcType.Double, CDbl(decTotalAmount)), _
                 NewParameter(OdbcType.Double, CDbl(decAmountPaid)), _
                 NewParameter(OdbcType.NVarChar, strPaymentMethod), _
                 NewParameter(OdbcType.Double, CDbl(decTotalAmount - decAmountPaid)))

                Dim intSaleID As Integer = CInt(ExecuteScalar(cnValnevik, trValnevik, "SELECT MAX(SaleID) FROM Sales"))

                WriteLines(cnValnevik, trValnevik, "SaleLines", "SaleID", intSaleID, objSale.Items)

                trValnevik.Commit()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsValnevik.WriteSale: Error writing VALNEVIK sale """ & objSale.InvoiceNum & """: " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Receives objSale.Payment against the sale with the invoice number objSale.InvoiceNum (the
    ''' latest, with several), into the deposit account Payment.DepositAccountNo, dated
    ''' objSale.SaleDate and numbered strTransactionNumber. The sale's amount paid goes up and its
    ''' outstanding balance down by the amount.
    ''' </summary>
    Public Shared Sub WriteReceivePayment(ByVal cnValnevik As OdbcConnection, ByVal objSale As ValnevikSale, ByVal strTransactionNumber As String)

        Try

            ' The account number is stored with a dash after its first digit: 11110 is 1-1110.
            Dim strAccountNo As String = objSale.Payment.DepositAccountNo.ToString
            strAccountNo = strAccountNo.Substring(0, 1) & "-" & strAccountNo.Substring(1)
            If LookupDataRow(ReadDepositAccount(cnValnevik), New LookupField("AccountNumber", strAccountNo)) Is Nothing Then
                Throw New ApplicationException("VALNEVIK deposit account """ & strAccountNo & """ does not exist.")
            End If

            Using trValnevik As OdbcTransaction = cnValnevik.BeginTransaction()

                Dim drSale As DataRow = GetSale(cnValnevik, trValnevik, objSale.InvoiceNum & "")
                If drSale Is Nothing Then
                    Throw New ApplicationException("VALNEVIK sale """ & objSale.InvoiceNum & """ does not exist.")
                End If

                ExecuteNonQuery(cnValnevik, trValnevik, _
                 "INSERT INTO CustomerPayments (PaymentNumber, SaleID, CardRecordID, DepositAccountNumber, PaymentDate, AmountApplied, PaymentMethod) VALUES (?, ?, ?, ?, ?, ?, ?)", _
                 NewParameter(OdbcType.NVarChar, strTransactionNumber & ""), _
                 NewParameter(OdbcType.Int, CInt(drSale("SaleID"))), _
                 NewParameter(OdbcType.Int, CInt(drSale("CardRecordID"))), _
                 NewParameter(OdbcType.NVarChar, strAccountNo), _
                 NewParameter(OdbcType.DateTime, objSale.SaleDate), _
                 NewParameter(OdbcType.Double, CDbl(objSale.Payment.PaymentAmount)), _
                 NewParameter(OdbcType.NVarChar, objSale.Payment.PaymentMethod & ""))

                ExecuteNonQuery(cnValnevik, trValnevik, _
                 "UPDATE Sales SET AmountPaid = AmountPaid + ?, OutstandingBalance = OutstandingBalance - ? WHERE SaleID = ?", _
                 NewParameter(OdbcType.Double, CDbl(objSale.Payment.PaymentAmount)), _
                 NewParameter(OdbcType.Double, CDbl(objSale.Payment.PaymentAmount)), _
                 NewParameter(OdbcType.Int, CInt(drSale("SaleID"))))

                trValnevik.Commit()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsValnevik.WriteReceivePayment: Error receiving VALNEVIK payment for sale """ & objSale.InvoiceNum & """: " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Writes a purchase with its lines from the supplier card named SupplierName. The total is the
    ''' lines' ex-tax amounts (rounded to cents) plus their tax plus freight. The purchase and its
    ''' lines are written together or not at all.
    ''' </summary>
    Public Shared Sub WritePurchase(ByVal cnValnevik As OdbcConnection, ByVal objPurchase As ValnevikPurchase)

        Try

            Using trValnevik As OdbcTransaction = cnValnevik.BeginTransaction()

                Dim intCardRecordID As Integer = GetCardRecordID(cnValnevik, trValnevik, "Suppliers", objPurchase.SupplierName & "")

                Dim decTotalTax As Decimal = 0
                Dim decTotalAmount As Decimal = objPurchase.FreightPrice
                For Each objItem As ValnevikItem In objPurchase.Items
                    decTotalTax += objItem.ItemGST
                    decTotalAmount += Math.Round(objItem.ItemExPriceEach * objItem.ItemQuantity, 2) + objItem.ItemGST
                Next

                Dim astrAddress() As String = SplitAddress(objPurchase.ShippingAddress)

                ExecuteNonQuery(cnValnevik, trValnevik, _
                 "INSERT INTO Purchases (PurchaseNumber, CardRecordID, PurchaseDate, ShipToAddressLine1, ShipToAddressLine2, ShipToAddressLine3, ShipToAddressLine4, Comment, FreightAmount, TotalTax, TotalAmount) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", _
                 NewParameter(OdbcType.NVarChar, objPurchase.CustomerPO & ""), _
                 NewParameter(OdbcType.Int, intCardRecordID), _
                 NewParameter(OdbcType.DateTime, objPurchase.PurchaseDate), _
                 NewParameter(OdbcType.NVarChar, astrAddress(0)), _
                 NewParameter(OdbcType.NVarChar, astrAddress(1)), _
                 NewParameter(OdbcType.NVarChar, astrAddress(2)), _
                 NewParameter(OdbcType.NVarChar, astrAddress(3)), _
                 NewParameter(OdbcType.NVarChar, objPurchase.Comment & ""), _
                 NewParameter(OdbcType.Double, CDbl(objPurchase.FreightPrice)), _
                 NewParameter(OdbcType.Double, CDbl(decTotalTax)), _
                 NewParameter(OdbcType.Double, CDbl(decTotalAmount)))

                Dim intPurchaseID As Integer = CInt(ExecuteScalar(cnValnevik, trValnevik, "SELECT MAX(PurchaseID) FROM Purchases"))

                WriteLines(cnValnevik, trValnevik, "PurchaseLines", "PurchaseID", intPurchaseID, objPurchase.Items)

                trValnevik.Commit()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsValnevik.WritePurchase: Error writing VALNEVIK purchase """ & objPurchase.CustomerPO & """: " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Writes a new VALNEVIK item: objItem.ItemNumber, with objItem.ItemDescription as its name and
    ''' its sales posted to the income account objItem.IncomeAccount.
    ''' </summary>
    Public Shared Sub WriteItem(ByVal cnValnevik As OdbcConnection, ByVal objItem As ValnevikItem)

        Try

            ExecuteNonQuery(cnValnevik, Nothing, _
             "INSERT INTO Items (ItemNumber, ItemName, IncomeAccountNumber) VALUES (?, ?, ?)", _
             NewParameter(OdbcType.NVarChar, objItem.ItemNumber & ""), _
             NewParameter(OdbcType.NVarChar, objItem.ItemDescription & ""), _
             NewParameter(OdbcType.NVarChar, objItem.IncomeAccount & ""))

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsValnevik.WriteItem: Error writing VALNEVIK item """ & objItem.ItemNumber & """: " & ex.Message, ex)
        End Try

    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Writes the lines of a sale or purchase into strTable, numbered from 1 in list order, under
    ''' intParentID in the column strParentColumn. A line with Gst has the tax code GST, any other
    ''' FRE.
    ''' </summary>
    Private Shared Sub WriteLines(ByVal cnValnevik As OdbcConnection, ByVal trValnevik As OdbcTransaction, ByVal strTable As String, ByVal strParentColumn As String, ByVal intParentID As Integer, ByVal lstItems As List(Of ValnevikItem))

        Dim intLineNumber As Integer = 0

        For Each objItem As ValnevikItem In lstItems
            intLineNumber += 1
            ExecuteNonQuery(cnValnevik, trValnevik, _
             "INSERT INTO " & strTable & " (" & strParentColumn & ", LineNumber, ItemNumber, Description, Quantity, UnitPriceExTax, TaxAmount, TaxCode, JobNumber) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)", _
             NewParameter(OdbcType.Int, intParentID), _
             NewParameter(OdbcType.Int, intLineNumber), _
             NewParameter(OdbcType.NVarChar, objItem.ItemNumber & ""), _
             NewParameter(OdbcType.NVarChar, objItem.ItemDescription & ""), _
             NewParameter(OdbcType.Double, CDbl(objItem.ItemQuantity)), _
             NewParameter(OdbcType.Double, CDbl(objItem.ItemExPriceEach)), _
             NewParameter(OdbcType.Double, CDbl(objItem.ItemGST)), _
             NewParameter(OdbcType.NVarChar, If(objItem.Gst, "GST", "FRE")), _
             NewParameter(OdbcType.NVarChar, objItem.JobNumber & ""))
        Next

    End Sub

    ''' <summary>
    ''' Returns the record ID of the card in strTable (Customers or Suppliers) named strName. A name
    ''' that no card has throws.
    ''' </summary>
    Private Shared Function GetCardRecordID(ByVal cnValnevik As OdbcConnection, ByVal trValnevik As OdbcTransaction, ByVal strTable As String, ByVal strName As String) As Integer

        Dim objCardRecordID As Object = ExecuteScalar(cnValnevik, trValnevik, _
         "SELECT CardRecordID FROM " & strTable & " WHERE Name = ?", _
         NewParameter(OdbcType.NVarChar, strName))

        If objCardRecordID Is Nothing OrElse IsDBNull(objCardRecordID) Then
            Throw New ApplicationException("VALNEVIK card """ & strName & """ does not exist in " & strTable & ".")
        End If

        Return CInt(objCardRecordID)

    End Function

    ''' <summary>
    ''' Returns the latest sale with the invoice number strInvoiceNumber (SaleID, CardRecordID,
    ''' OutstandingBalance), or Nothing.
    ''' </summary>
    Private Shared Function GetSale(ByVal cnValnevik As OdbcConnection, ByVal trValnevik As OdbcTransaction, ByVal strInvoiceNumber As String) As DataRow

        Dim dtSales As DataTable = GetDataTable(cnValnevik, trValnevik, _
         "SELECT SaleID, CardRecordID, OutstandingBalance FROM Sales WHERE InvoiceNumber = ? ORDER BY SaleID DESC", _
         NewParameter(OdbcType.NVarChar, strInvoiceNumber))

        If dtSales.Rows.Count = 0 Then
            Return Nothing
        End If

        Return dtSales.Rows(0)

    End Function

    ''' <summary>
    ''' Splits an address held as lines separated by vbCrLf into the ship-to address lines, leaving
    ''' out empty lines: "12 Main St", "", "Sydney  NSW  2000", "Australia" fill lines 1 to 3 and
    ''' line 4 is empty. Lines past the fourth are dropped.
    ''' </summary>
    Private Shared Function SplitAddress(ByVal strAddress As String) As String()

        Return RemoveEmptyElements((strAddress & "").Split(New String() {vbCrLf}, StringSplitOptions.None), m_constAddressLines)

    End Function

    ''' <summary>
    ''' Returns a ? parameter of the given type and value. Amounts go as OdbcType.Double: the driver
    ''' does not take Decimal parameters.
    ''' </summary>
    Private Shared Function NewParameter(ByVal otType As OdbcType, ByVal objValue As Object) As OdbcParameter

        Dim opParameter As New OdbcParameter("?", otType)
        opParameter.Value = objValue
        Return opParameter

    End Function

    ''' <summary>
    ''' Runs strSQL with its ? parameters, inside trValnevik when it is not Nothing, and returns the
    ''' rows.
    ''' </summary>
    Private Shared Function GetDataTable(ByVal cnValnevik As OdbcConnection, ByVal trValnevik As OdbcTransaction, ByVal strSQL As String, ByVal ParamArray aopParameters() As OdbcParameter) As DataTable

        Using odcCommand As New OdbcCommand(strSQL, cnValnevik, trValnevik)
            odcCommand.Parameters.AddRange(aopParameters)
            Using odaAdapter As New OdbcDataAdapter(odcCommand)
                Dim dtTable As New DataTable
                odaAdapter.Fill(dtTable)
                Return dtTable
            End Using
        End Using

    End Function

    ''' <summary>
    ''' Runs strSQL with its ? parameters, inside trValnevik when it is not Nothing, and returns the
    ''' first column of the first row, or Nothing when there is no row.
    ''' </summary>
    Private Shared Function ExecuteScalar(ByVal cnValnevik As OdbcConnection, ByVal trValnevik As OdbcTransaction, ByVal strSQL As String, ByVal ParamArray aopParameters() As OdbcParameter) As Object

        Using odcCommand As New OdbcCommand(strSQL, cnValnevik, trValnevik)
            odcCommand.Parameters.AddRange(aopParameters)
            Return odcCommand.ExecuteScalar()
        End Using

    End Function

    ''' <summary>
    ''' Runs strSQL with its ? parameters, inside trValnevik when it is not Nothing.
    ''' </summary>
    Private Shared Sub ExecuteNonQuery(ByVal cnValnevik As OdbcConnection, ByVal trValnevik As OdbcTransaction, ByVal strSQL As String, ByVal ParamArray aopParameters() As OdbcParameter)

        Using odcCommand As New OdbcCommand(strSQL, cnValnevik, trValnevik)
            odcCommand.Parameters.AddRange(aopParameters)
            odcCommand.ExecuteNonQuery()
        End Using

    End Sub

#End Region

End Class
