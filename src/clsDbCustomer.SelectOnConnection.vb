Imports System.Data.SqlClient
'*******************************************************************************************
'Purpose:	This class is intended to be used to interact with the table Customer
'*******************************************************************************************

Partial Friend NotInheritable Class clsDbCustomer

#Region "Get DataTable"

	'***************************************************************************************
	'Description: This static method retrieves rows from the table "Customer"
	'that match the specified search criteria and returns a clsDtCustomer typed
	'datatable object sorted with the specified order by
	'
	'Arguments: SqlConnection - Connection object to use when retrieving data
	'           Order By text
	'           SqlParameter - Zero to many SQL Parameters defining the search criteria
	'
	'Returns: clsDtCustomer - Datatable object containing the data read from the database
	'***************************************************************************************
	Friend Shared Function GetDataTableSort(strOrderBy As String, ByVal scConnection As SqlConnection _
							, ParamArray ByVal aspParams() As SqlParameter) As clsDtCustomer

		' Each parameter name is also the column name: "@City" yields "[City] = @City". An
		' empty array adds no WHERE clause, so every row is returned. Any failure, including
		' the name check below, reaches the caller as an ApplicationException with the cause
		' as its inner exception.
		Try
			Dim alCriteria As New List(Of String)
			' Fill matches result columns to the typed table by name and adds any unmatched
			' column as an extra untyped one, so names here must stay in step with
			' clsDtCustomer.
			Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"

			'Add any parameters used as search criteria
			For Each oParam As SqlParameter In aspParams
				' Every name is checked before the command is built, so one bad name stops the
				' query before the database is touched.
				If Not oParam.ParameterName.StartsWith("@") Then
					' This throw is inside the Try, so the general Catch wraps it again;
					' callers find this message in the inner exception.
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
				End If

				' Trim removes every '@' from both ends. The bracketed result is the column,
				' and the untouched name is the placeholder that AddRange binds below.
				alCriteria.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
			Next

			'Add any Search criteria to the SQL statement
			If alCriteria.Count > 0 Then
				' Two criteria join as "WHERE [City] = @City AND [Zip] = @Zip", and a row must
				' meet all of them. ORDER BY is appended after this, as SQL requires.
				' strOrderBy goes in as raw text such as "[LastName], [FirstName]", and an
				' empty value makes the statement invalid.
				strSQL += " WHERE " & Microsoft.VisualBasic.Join(alCriteria.ToArray, " AND ")
			End If

			'Add Order by text
			strSQL += " ORDER BY " & strOrderBy

			'Create the command object
			Using oCommand As New SqlCommand(strSQL, scConnection)
				'Set command timeout
				oCommand.CommandTimeout = 15

				'Add any parameters to the command object
				oCommand.Parameters.AddRange(aspParams)

				'Fill the datatable
				Using oDataAdapter As New SqlDataAdapter(oCommand)
					' The typed table is created before Fill so rows load into its columns. If
					' nothing matches, the table is empty rather than Nothing. The parameter
					' objects now belong to this command's collection, and a SqlParameter can
					' sit in only one collection, so each call needs new ones.
					GetDataTableSort = New clsDtCustomer
					' Fill opens a closed connection and closes it afterwards, and leaves an
					' open one open. The 15-second timeout covers this execution, and a
					' timeout arrives as a wrapped SqlException.
					oDataAdapter.Fill(GetDataTableSort)
				End Using

			End Using

		Catch ex As Threading.ThreadAbortException
			'Let thread abort exception bubble up
			Throw

		Catch ex As Exception
			''throw an application exception
			Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	'***************************************************************************************
	'Description: This static method retrieves ALL rows from the table "Customer"
	'That matches the specified search criteria
	'representing the values appearing in the  Where clause.  String values are
	'compared with the LIKE operator, all other values with the equality operator,
	'and all of the individual expressions will be and'ed together.
	'
	'Arguments: SqlConnection - Connection object to use when retrieving data
	'           SqlParameter - Zero to many SQL Parameters defining the search criteria
	'
	'Returns: clsDtCustomer - Datatable object containing the data read from the database
	'***************************************************************************************

	Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection _
										   , ParamArray ByVal aspParams() As SqlParameter) As clsDtCustomer


		' This follows the equality version, but string values match with LIKE. There is no
		' ORDER BY, so SQL Server guarantees no row order.
		Try
			Dim alCriteria As New List(Of String)
			Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"

			'Add any parameters used as search criteria
			For Each oParam As SqlParameter In aspParams
				' The check runs before any SQL is built. Because it is inside the Try, the
				' caller sees it wrapped by the general Catch.
				If Not oParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
				End If

				' Only a String value switches to LIKE. Numbers, dates, DBNull and Nothing all
				' fall through to "=". Under the default ANSI_NULLS setting, "= NULL" matches
				' no rows. A value of Nothing, as opposed to DBNull, makes SqlClient report
				' that the parameter value was not supplied.
				If TypeOf oParam.Value Is String Then
					' The value is a pattern. '%' and '_' inside it act as wildcards, so
					' "Port%" on City matches every city starting with "Port". A value without
					' wildcards behaves like equality.
					alCriteria.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
				Else
					alCriteria.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
				End If
			Next

			'Add any Search criteria to the SQL statement
			If alCriteria.Count > 0 Then
				' Criteria of either kind are and'ed, so "[City] LIKE @City AND [StoreID] =
				' @StoreID" needs both to hold.
				strSQL += " WHERE " & Microsoft.VisualBasic.Join(alCriteria.ToArray, " AND ")
			End If

			'Create the command object
			Using oCommand As New SqlCommand(strSQL, scConnection)
				'Set command timeout
				oCommand.CommandTimeout = 15

				'Add any parameters to the command object
				oCommand.Parameters.AddRange(aspParams)

				'Fill the datatable
				Using oDataAdapter As New SqlDataAdapter(oCommand)
					' Rows load into the typed table by column name. If no row qualifies, an
					' empty table is returned rather than Nothing.
					GetDataTableLike = New clsDtCustomer
					oDataAdapter.Fill(GetDataTableLike)
				End Using

			End Using

		Catch ex As Threading.ThreadAbortException
			'Let thread abort exception bubble up
			Throw

		Catch ex As Exception
			''throw an application exception
			Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	'***************************************************************************************
	'Description: This static method retrieves ALL rows from the table "Customer"
	'That matches the specified search criteria, sorted by the specified order by.
	'String values are compared with the LIKE operator, all other values with the
	'equality operator, and all of the individual expressions will be and'ed together.
	'
	'Arguments: SqlConnection - Connection object to use when retrieving data
	'		   Order By text.
	'           SqlParameter - Zero to many SQL Parameters defining the search criteria
	'
	'Returns: clsDtCustomer - Datatable object containing the data read from the database
	'***************************************************************************************

	Friend Shared Function GetDataTableLikeSort(strOrderBy As String, ByVal scConnection As SqlConnection _
												, ParamArray ByVal aspParams() As SqlParameter) As clsDtCustomer


		' This combines LIKE matching for strings with a caller-supplied ORDER BY. strOrderBy
		' is appended as raw text after the WHERE clause.
		Try
			Dim alCriteria As New List(Of String)
			Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"

			'Add any parameters used as search criteria
			For Each oParam As SqlParameter In aspParams
				If Not oParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
				End If

				' The same rule applies as in GetDataTableLike: only a String value uses LIKE,
				' so a DBNull or Nothing value goes to "=".
				If TypeOf oParam.Value Is String Then
					alCriteria.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
				Else
					alCriteria.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
				End If
			Next

			'Add any Search criteria to the SQL statement
			If alCriteria.Count > 0 Then
				' The WHERE clause must come before ORDER BY, so the order text is added only
				' after this step.
				strSQL += " WHERE " & Microsoft.VisualBasic.Join(alCriteria.ToArray, " AND ")
			End If

			'Add order by
			strSQL += " ORDER BY " & strOrderBy

			'Create the command object
			Using oCommand As New SqlCommand(strSQL, scConnection)
				'Set command timeout
				oCommand.CommandTimeout = 15

				'Add any parameters to the command object
				oCommand.Parameters.AddRange(aspParams)

				'Fill the datatable
				Using oDataAdapter As New SqlDataAdapter(oCommand)
					GetDataTableLikeSort = New clsDtCustomer
					' An open connection stays open after Fill, and a closed one is opened and
					' closed again.
					oDataAdapter.Fill(GetDataTableLikeSort)
				End Using

			End Using

		Catch ex As Threading.ThreadAbortException
			'Let thread abort exception bubble up
			Throw

		Catch ex As Exception
			''throw an application exception
			Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	'***************************************************************************************
	'Description: This static method retrieves zero to many rows from the table "Customer"
	'which matches with the specified primary key
	'
	'Arguments: SqlConnection - Connection object to use when retrieving data
	'		  Primary Key               
	'
	'Returns: clsDtCustomer - Datatable object containing the data read from the database
	'***************************************************************************************

	Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection _
										, ByVal intID As Integer _
										) As clsDtCustomer


		' AddWithValue infers an Int parameter from the Integer. An ID with no row gives an
		' empty table, not an exception. A call whose second argument is an Integer picks this
		' overload rather than the ParamArray one.
		Try
			Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer] WHERE [ID] = @ID"

			'Create the command object
			Using oCommand As New SqlCommand(strSQL, scConnection)
				'Set command timeout
				oCommand.CommandTimeout = 15

				'Add parameters to the command object
				oCommand.Parameters.AddWithValue("@ID", intID)

				'Fill the datatable
				Using oDataAdapter As New SqlDataAdapter(oCommand)
					GetDataTable = New clsDtCustomer
					' If no row has this ID, the table comes back empty rather than Nothing.
					oDataAdapter.Fill(GetDataTable)
				End Using

			End Using

		Catch ex As Threading.ThreadAbortException
			'Let thread abort exception bubble up
			Throw

		Catch ex As Exception
			''throw an application exception
			Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	'***************************************************************************************
	'Description: This static method retrieves zero to many rows from the table "Customer"
	'which matches with the specified primary key, sorted by the specified order by
	'
	'Arguments: SqlConnection - Connection object to use when retrieving data
	'           Order By text
	'		  Primary Key               
	'
	'Returns: clsDtCustomer - Datatable object containing the data read from the database
	'***************************************************************************************

	Friend Shared Function GetDataTableSort(strOrderBy As String, ByVal scConnection As SqlConnection _
											, ByVal intID As Integer _
											) As clsDtCustomer


		' The ID is bound as a parameter, while strOrderBy is concatenated as raw text after
		' the WHERE clause. A call with a String, a connection and an Integer resolves here,
		' not to the ParamArray overload.
		Try
			Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer] WHERE [ID] = @ID ORDER BY " & strOrderBy

			'Create the command object
			Using oCommand As New SqlCommand(strSQL, scConnection)
				'Set command timeout
				oCommand.CommandTimeout = 15

				'Add parameters to the command object
				oCommand.Parameters.AddWithValue("@ID", intID)

				'Fill the datatable
				Using oDataAdapter As New SqlDataAdapter(oCommand)
					GetDataTableSort = New clsDtCustomer
					' If no row has this ID, the table comes back empty rather than Nothing.
					oDataAdapter.Fill(GetDataTableSort)
				End Using

			End Using

		Catch ex As Threading.ThreadAbortException
			'Let thread abort exception bubble up
			Throw

		Catch ex As Exception
			''throw an application exception
			Throw New ApplicationException("clsDbCustomer.GetDataTable: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

#End Region

#Region "Get DataSet"

	'***************************************************************************************
	'Description: This static method retrieves ALL rows from the table "Customer"
	'And Returns a DataSet object containing one datatable named Customer
	'
	'Arguments: SqlConnection - Connection object to use when retrieving data
	'
	'Returns: DataSet - Dataset containing one datatable called Customer with
	'          data from the database loaded into it
	'***************************************************************************************

	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsCustomer

		' This returns every row with no filter or sort. GetDataSet(connection) with no
		' parameters resolves here, because Visual Basic prefers a non-ParamArray match over
		' an expanded ParamArray one.
		Try
			Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"

			'Create the command object
			Using oCommand As New SqlCommand(strSQL, scConnection)
				'Set command timeout
				oCommand.CommandTimeout = 15

				'Fill the datatable
				Using oDataAdapter As New SqlDataAdapter(oCommand)
					GetDataSet = New clsDsCustomer
					' "Customer" names the target table. Fill loads into the dataset's table
					' of that name and creates a new untyped table if none exists, so this
					' name must match the typed dataset.
					oDataAdapter.Fill(GetDataSet, "Customer")
				End Using

			End Using

		Catch ex As Threading.ThreadAbortException
			'Let thread abort exception bubble up
			Throw

		Catch ex As Exception
			''throw an application exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	'***************************************************************************************
	'Description: This static method retrieves ALL rows from the table "Customer"
	'And Returns a DataSet object containing one datatable named Customer
	'Sorted by the specified order by 
	'
	'Arguments: SqlConnection - Connection object to use when retrieving data
	'           Order By text
	'
	'Returns: DataSet - Dataset containing one datatable called Customer with
	'          data from the database loaded into it
	'***************************************************************************************

	Friend Shared Function GetDataSetSort(strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsCustomer

		Try
			' strOrderBy follows FROM directly because there is no WHERE clause. Called with
			' only an order and a connection, this overload wins over the ParamArray one.
			Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer] ORDER BY " & strOrderBy

			'Create the command object
			Using oCommand As New SqlCommand(strSQL, scConnection)
				'Set command timeout
				oCommand.CommandTimeout = 15

				'Fill the datatable
				Using oDataAdapter As New SqlDataAdapter(oCommand)
					GetDataSetSort = New clsDsCustomer
					' Rows go into the dataset table named "Customer". A closed connection is
					' opened for the fill and closed again.
					oDataAdapter.Fill(GetDataSetSort, "Customer")
				End Using

			End Using

		Catch ex As Threading.ThreadAbortException
			'Let thread abort exception bubble up
			Throw

		Catch ex As Exception
			''throw an application exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	'***************************************************************************************
	'Description: This static method retrieves zero to many rows from the table "Customer"
	'that matches the specified search criteria
	'The search criteria is applied in the sql statement using the Where clause.
	'And Returns a DataSet object containing one datatable named Customer
	'it is important to note that the search criteria conditions are limited to equality 
	'only, and that the individual expressions will be and'ed together.
	'
	'Arguments: SqlConnection - Connection object to use when retrieving data,
	'           SqlParameter - Zero to many SQL Parameters defining the search criteria
	'
	'Returns: DataSet - Dataset containing one datatable called Customer with
	'          data from the database loaded into it
	'***************************************************************************************

	Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection _
									  , ParamArray ByVal aspParams() As SqlParameter) As clsDsCustomer

		' Every criterion uses "=", even for strings, so no value is treated as a pattern.
		' This differs from the Like methods. An empty array returns all rows.
		Try
			Dim alCriteria As New List(Of String)
			Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"

			'Add any parameters used as search criteria
			For Each oParam As SqlParameter In aspParams
				' The name check runs inside the Try, so an invalid name surfaces as a wrapped
				' ApplicationException.
				If Not oParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
				End If

				' "@StoreID" becomes "[StoreID] = @StoreID". The same parameter object is then
				' bound by AddRange, so each object serves only this one command.
				alCriteria.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
			Next

			'Add any Search criteria to the SQL statement
			If alCriteria.Count > 0 Then
				strSQL += " WHERE " & Microsoft.VisualBasic.Join(alCriteria.ToArray, " AND ")
			End If

			'Create the command object
			Using oCommand As New SqlCommand(strSQL, scConnection)
				'Set command timeout
				oCommand.CommandTimeout = 15

				'Add any parameters to the command object
				oCommand.Parameters.AddRange(aspParams)

				'Fill the datatable
				Using oDataAdapter As New SqlDataAdapter(oCommand)
					GetDataSet = New clsDsCustomer
					' The table name must match the typed dataset's table, or Fill adds a
					' separate untyped table.
					oDataAdapter.Fill(GetDataSet, "Customer")
				End Using

			End Using

		Catch ex As Threading.ThreadAbortException
			'Let thread abort exception bubble up
			Throw

		Catch ex As Exception
			''throw an application exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

	'***************************************************************************************
	'Description: This static method retrieves zero to many rows from the table "Customer"
	'that matches the specified search criteria, sorted by the specfied order by
	'The search criteria is applied in the sql statement using the Where clause.
	'And Returns a DataSet object containing one datatable named Customer
	'it is important to note that the search criteria conditions are limited to equality 
	'only, and that the individual expressions will be and'ed together.
	'
	'Arguments: SqlConnection - Connection object to use when retrieving data,
	'           Order By text
	'           SqlParameter - Zero to many SQL Parameters defining the search criteria
	'
	'Returns: DataSet - Dataset containing one datatable called Customer with
	'          data from the database loaded into it
	'***************************************************************************************

	Friend Shared Function GetDataSetSort(strOrderBy As String, ByVal scConnection As SqlConnection _
										  , ParamArray ByVal aspParams() As SqlParameter) As clsDsCustomer

		' This uses equality criteria and then a caller-supplied ORDER BY. With no parameters
		' it returns every row, sorted.
		Try
			Dim alCriteria As New List(Of String)
			Dim strSQL As String = "SELECT [AccountNumber], [AccountTypeID], [Address2], [AssessFinanceCharges], [Company], [Country], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [GlobalCustomer], [HQID], [LastStartingDate], [LastClosingDate], [LastUpdated], [LimitPurchase], [LastClosingBalance], [PrimaryShipToID], [State], [StoreID], [ID], [LayawayCustomer], [Employee], [FirstName], [LastName], [Address], [City], [Zip], [AccountBalance], [CreditLimit], [TotalSales], [AccountOpened], [LastVisit], [TotalVisits], [TotalSavings], [CurrentDiscount], [PriceLevel], [TaxExempt], [Notes], [Title], [EmailAddress], [DBTimeStamp], [TaxNumber], [PictureName], [DefaultShippingServiceID], [PhoneNumber], [FaxNumber], [CashierID], [SalesRepID], [Vouchers], [ValneVikRecordID] FROM [Customer]"

			'Add any parameters used as search criteria
			For Each oParam As SqlParameter In aspParams
				If Not oParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
				End If

				' Strings also compare with "=", so '%' in a value is matched literally rather
				' than as a wildcard.
				alCriteria.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
			Next

			'Add any Search criteria to the SQL statement
			If alCriteria.Count > 0 Then
				' ORDER BY must follow WHERE, which is why it is appended only after this
				' step.
				strSQL += " WHERE " & Microsoft.VisualBasic.Join(alCriteria.ToArray, " AND ")
			End If

			'Add order by text
			strSQL += " ORDER BY " & strOrderBy

			'Create the command object
			Using oCommand As New SqlCommand(strSQL, scConnection)
				'Set command timeout
				oCommand.CommandTimeout = 15

				'Add any parameters to the command object
				oCommand.Parameters.AddRange(aspParams)

				'Fill the datatable
				Using oDataAdapter As New SqlDataAdapter(oCommand)
					GetDataSetSort = New clsDsCustomer
					' Rows fill the dataset table named "Customer". If no row matches, that
					' table is empty and the dataset is still returned.
					oDataAdapter.Fill(GetDataSetSort, "Customer")
				End Using

			End Using

		Catch ex As Threading.ThreadAbortException
			'Let thread abort exception bubble up
			Throw

		Catch ex As Exception
			''throw an application exception
			Throw New ApplicationException("clsDbCustomer.GetDataSet: Error retrieving data from table ""Customer"": " & ex.Message, ex)
		End Try

	End Function

#End Region

End Class
