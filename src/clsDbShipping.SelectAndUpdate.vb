' Reads and writes rows of the Shipping table through ADO.NET with parameterized SQL, returning
' results as clsDtShipping tables or single clsDrShipping rows. Both Update overloads run on a
' connection and transaction that the caller supplies, so the caller opens the connection and
' commits or rolls back. Every read opens, uses and closes its own connection from
' modDeclarations.Settings.RmsConnectionString. The ParamArray overloads derive column names from
' parameter names by stripping the "@", so each SqlParameter must be named after a real column,
' and every method wraps failures other than ThreadAbortException in an ApplicationException that
' carries the original.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbShipping

	''' <summary>
	''' Updates a record in the "Shipping" table.
	''' </summary>
	Friend Shared Sub Update( _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal intID As Int32, _
		ByVal intStoreID As Int32, _
		ByVal intServiceID As Int32, _
		ByVal intTransactionNumber As Int32, _
		ByVal intOrderHistoryID As Int32, _
		ByVal decCharge As Decimal, _
		ByVal strTrackingNumber As String, _
		ByVal strNotes As String, _
		ByVal strName As String, _
		ByVal strCompany As String, _
		ByVal strAddress As String, _
		ByVal strAddress2 As String, _
		ByVal strCity As String, _
		ByVal strState As String, _
		ByVal strZip As String, _
		ByVal strCountry As String, _
		ByVal strEmailAddress As String, _
		ByVal intStatus As Int32, _
		ByVal strCODReturnTrackingNumber As String, _
		ByVal dtPackagingDate As Nullable(Of DateTime), _
		ByVal decNetShipCost As Decimal, _
		ByVal strCarrierName As String, _
		ByVal strServiceName As String, _
		ByVal dblTotalWeight As Double, _
		ByVal decDeclaredValue As Decimal, _
		ByVal dtDateCreated As DateTime, _
		ByVal dtDateProcessed As Nullable(Of DateTime), _
		ByVal strPhoneNumber As String, _
		ByVal strFaxNumber As String _
	)

		' Writes every column except ID and DBTimeStamp in one statement, so each value passed
		' replaces what is stored; to change only some columns, use the ParamArray overload. It
		' runs on scConnection, which must already be open, and inside stTransaction when that is
		' not Nothing. If no record has the given ID, nothing changes and no error is raised,
		' because the row count from ExecuteNonQuery is discarded.
		Try
			Const strSql As String = _
				"UPDATE [Shipping] SET " & _
					"[StoreID] = @StoreID, " & _
					"[ServiceID] = @ServiceID, " & _
					"[TransactionNumber] = @TransactionNumber, " & _
					"[OrderHistoryID] = @OrderHistoryID, " & _
					"[Charge] = @Charge, " & _
					"[TrackingNumber] = @TrackingNumber, " & _
					"[Notes] = @Notes, " & _
					"[Name] = @Name, " & _
					"[Company] = @Company, " & _
					"[Address] = @Address, " & _
					"[Address2] = @Address2, " & _
					"[City] = @City, " & _
					"[State] = @State, " & _
					"[Zip] = @Zip, " & _
					"[Country] = @Country, " & _
					"[EmailAddress] = @EmailAddress, " & _
					"[Status] = @Status, " & _
					"[CODReturnTrackingNumber] = @CODReturnTrackingNumber, " & _
					"[PackagingDate] = @PackagingDate, " & _
					"[NetShipCost] = @NetShipCost, " & _
					"[CarrierName] = @CarrierName, " & _
					"[ServiceName] = @ServiceName, " & _
					"[TotalWeight] = @TotalWeight, " & _
					"[DeclaredValue] = @DeclaredValue, " & _
					"[DateCreated] = @DateCreated, " & _
					"[DateProcessed] = @DateProcessed, " & _
					"[PhoneNumber] = @PhoneNumber, " & _
					"[FaxNumber] = @FaxNumber " & _
					"WHERE [ID] = @ID"

			Using cmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				' Fifteen seconds, half the SqlCommand default of thirty, and the same limit is
				' used by every command in this class.
				cmCommand.CommandTimeout = 15
				' The order of parameters here does not have to follow the SQL text, since
				' SqlClient binds them by name.
				cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				cmCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
				cmCommand.Parameters.Add("@ServiceID", SqlDbType.Int).Value = intServiceID
				cmCommand.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
				cmCommand.Parameters.Add("@OrderHistoryID", SqlDbType.Int).Value = intOrderHistoryID
				cmCommand.Parameters.Add("@Charge", SqlDbType.Money).Value = decCharge
				cmCommand.Parameters.Add("@TrackingNumber", SqlDbType.NVarChar).Value = strTrackingNumber
				cmCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
				cmCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
				cmCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
				cmCommand.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
				cmCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
				cmCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
				cmCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
				cmCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
				cmCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
				cmCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
				cmCommand.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus
				cmCommand.Parameters.Add("@CODReturnTrackingNumber", SqlDbType.NVarChar).Value = strCODReturnTrackingNumber
				' An empty Nullable is sent as DBNull.Value, so the column is stored as SQL NULL
				' rather than as a date.
				If Not dtPackagingDate.HasValue Then
					cmCommand.Parameters.Add("@PackagingDate", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmCommand.Parameters.Add("@PackagingDate", SqlDbType.DateTime).Value = dtPackagingDate
				End If
				cmCommand.Parameters.Add("@NetShipCost", SqlDbType.Money).Value = decNetShipCost
				cmCommand.Parameters.Add("@CarrierName", SqlDbType.NVarChar).Value = strCarrierName
				cmCommand.Parameters.Add("@ServiceName", SqlDbType.NVarChar).Value = strServiceName
				cmCommand.Parameters.Add("@TotalWeight", SqlDbType.Float).Value = dblTotalWeight
				cmCommand.Parameters.Add("@DeclaredValue", SqlDbType.Money).Value = decDeclaredValue
				cmCommand.Parameters.Add("@DateCreated", SqlDbType.DateTime).Value = dtDateCreated
				' Same NULL mapping as PackagingDate: a Nullable without a value leaves
				' DateProcessed NULL.
				If Not dtDateProcessed.HasValue Then
					cmCommand.Parameters.Add("@DateProcessed", SqlDbType.DateTime).Value = DBNull.Value
				Else
					cmCommand.Parameters.Add("@DateProcessed", SqlDbType.DateTime).Value = dtDateProcessed
				End If
				cmCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
				cmCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
				cmCommand.ExecuteNonQuery()
			End Using

		Catch exThread As Threading.ThreadAbortException
			' Rethrown unchanged so that a thread abort keeps its own type instead of being
			' wrapped in the ApplicationException below.
			Throw

		Catch ex As Exception
			' The original exception is kept as InnerException and its message is appended, so
			' callers see both this method's name and the server's error text.
			Throw New ApplicationException("clsDbShipping.Update: Error updating record in table ""Shipping"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Updates a record in the "Shipping" table.
	''' </summary>
	Friend Shared Sub Update( _
		ByVal scConnection As SqlConnection, _
		ByVal stTransaction As SqlTransaction, _
		ByVal intID As Int32, _
		ByVal ParamArray aspParams() As SqlParameter _
	)
		' Builds the SET list only from the supplied parameters and leaves the other columns
		' untouched. For example, parameters @Status and @TrackingNumber produce "UPDATE
		' [Shipping] SET [Status] = @Status, [TrackingNumber] = @TrackingNumber WHERE [ID] = @ID".
		' With no parameters, the SET list is empty, the statement cannot execute, and the call
		' ends in an ApplicationException.
		Dim liUpdateStatements As New List(Of String)

		Try
			For Each spParam As SqlParameter In aspParams
				' This check throws inside the Try, so the caller receives it wrapped by the Catch
				' below with the "Error updating record" prefix.
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Only the name becomes SQL text, and the value is still sent as a parameter. The
				' name goes inside brackets exactly as written, so it must match a column of
				' Shipping.
				liUpdateStatements.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next
			Dim strSql As String = _
				"UPDATE [Shipping] SET " & String.Join(", ", liUpdateStatements.ToArray()) & " WHERE [ID] = @ID"

			' Uses the same caller-owned connection and transaction as the other Update overload.
			Using cmCommand As New SqlCommand(strSql, scConnection, stTransaction)
				cmCommand.CommandTimeout = 15
				cmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
				' @ID is added first and the caller's parameters after it; because binding is by
				' name, the order within aspParams does not matter.
				cmCommand.Parameters.AddRange(aspParams)
				cmCommand.ExecuteNonQuery()
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShipping.Update: Error updating record in table ""Shipping"": " & ex.Message, ex)
		End Try
	End Sub

	''' <summary>
	''' Retrieves the first record from the "Shipping" table.
	''' </summary>
	Friend Shared Function GetDataRow() As clsDrShipping

		' Stays Nothing when the table is empty, and the caller must check for that.
		Dim drReturn As clsDrShipping = Nothing

		Try
			' The query has no WHERE or ORDER BY, so which row comes first is left to SQL Server
			' and is not guaranteed to be the same between calls.
			Const strSql As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"

			' Each read opens its own connection instead of taking one, so it never joins a
			' transaction passed to Update.
			Using cnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnConnection.Open()
				Using cmCommand As New SqlCommand(strSql, cnConnection)
					cmCommand.CommandTimeout = 15
					Using adDataAdapter As New SqlDataAdapter(cmCommand)
						Using dtDataTable As New clsDtShipping
							adDataAdapter.Fill(dtDataTable)
							' Only the first filled row is returned.
							If dtDataTable.Rows.Count > 0 Then
								drReturn = dtDataTable.Rows(0)
							End If
						End Using
					End Using
				End Using
				' Closes the connection explicitly before the Using ends; disposal would close it
				' as well.
				cnConnection.Close()
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShipping.GetDataRow: Error retrieving data from table ""Shipping"": " & ex.Message, ex)
		End Try

		Return drReturn
	End Function

	''' <summary>
	''' Retrieves a record from the "Shipping" table based on the provided parameters.
	''' </summary>
	Friend Shared Function GetDataRow( _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDrShipping

		' Builds an equality filter joined by AND from the parameters. For example, @StoreID = 3
		' and @Status = 1 give "WHERE [StoreID] = @StoreID AND [Status] = @Status". A parameter
		' holding DBNull.Value matches no rows, since "=" against NULL is never true under SQL
		' Server's default ANSI_NULLS. With no parameters there is no WHERE clause, and the result
		' is the same as from the parameterless GetDataRow.
		Dim drReturn As clsDrShipping = Nothing

		Try
			Dim liWhereClauses As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' Trim removes "@" from both ends of the name, whereas Update uses TrimStart.
				liWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			Dim strSql As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"
			If liWhereClauses.Count > 0 Then
				strSql &= " WHERE " & Join(liWhereClauses.ToArray(), " AND ")
			End If

			Using cnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnConnection.Open()
				Using cmCommand As New SqlCommand(strSql, cnConnection)
					cmCommand.CommandTimeout = 15
					cmCommand.Parameters.AddRange(aspParams)
					Using adDataAdapter As New SqlDataAdapter(cmCommand)
						Using dtDataTable As New clsDtShipping
							adDataAdapter.Fill(dtDataTable)
							' The filter need not be unique, so several rows can match, but only
							' the first one is kept.
							If dtDataTable.Rows.Count > 0 Then
								drReturn = dtDataTable.Rows(0)
							End If
						End Using
					End Using
				End Using
				cnConnection.Close()
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShipping.GetDataRow: Error retrieving data from table ""Shipping"": " & ex.Message, ex)
		End Try

		Return drReturn
	End Function

	''' <summary>
	''' Retrieves a record from the "Shipping" table based on the provided parameters.
	''' </summary>
	''' <remarks>
	''' The WHERE clauses for strings will act as "LIKE" statements, allowing the use of SQL wildcards.
	''' </remarks>
	Friend Shared Function GetDataRowLike( _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDrShipping

		' Works like GetDataRow with parameters, except that string values are compared with LIKE
		' so they may contain % and _ wildcards. For example, @City = "San%" gives "[City] LIKE
		' @City" and matches any city starting with "San". Non-string values, including DBNull and
		' Nothing, still use "=".
		Dim drReturn As clsDrShipping = Nothing

		Try
			Dim liWhereClauses As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				' The test looks at the runtime type of Value, not at the parameter's SqlDbType,
				' so a parameter typed NVarChar that holds a non-string still gets "=".
				If TypeOf spParam.Value Is String Then
					liWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					liWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next

			Dim strSql As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"
			If liWhereClauses.Count > 0 Then
				strSql &= " WHERE " & Join(liWhereClauses.ToArray(), " AND ")
			End If

			Using cnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnConnection.Open()
				Using cmCommand As New SqlCommand(strSql, cnConnection)
					cmCommand.CommandTimeout = 15
					' The values are still bound as parameters, so wildcards reach LIKE without
					' being placed in the SQL text.
					cmCommand.Parameters.AddRange(aspParams)
					Using adDataAdapter As New SqlDataAdapter(cmCommand)
						Using dtDataTable As New clsDtShipping
							adDataAdapter.Fill(dtDataTable)
							If dtDataTable.Rows.Count > 0 Then
								drReturn = dtDataTable.Rows(0)
							End If
						End Using
					End Using
				End Using
				cnConnection.Close()
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShipping.GetDataRow: Error retrieving data from table ""Shipping"": " & ex.Message, ex)
		End Try

		Return drReturn
	End Function

	''' <summary>
	''' Retrieves a record from the "Shipping" table based on the table's primary key.
	''' </summary>
	Friend Shared Function GetDataRow( _
		ByVal intID As Int32 _
	) As clsDrShipping

		' Looks up by primary key, so at most one row is expected, and Nothing means no record has
		' that ID.
		Dim drReturn As clsDrShipping = Nothing

		Try
			Const strSql As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping] WHERE [ID] = @ID"

			Using cnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnConnection.Open()
				Using cmCommand As New SqlCommand(strSql, cnConnection)
					cmCommand.CommandTimeout = 15
					' AddWithValue infers the SQL type from the Int32 argument, which gives an int
					' parameter like the typed @ID used by Update.
					cmCommand.Parameters.AddWithValue("@ID", intID)
					Using adDataAdapter As New SqlDataAdapter(cmCommand)
						Using dtDataTable As New clsDtShipping
							adDataAdapter.Fill(dtDataTable)
							If dtDataTable.Rows.Count > 0 Then
								drReturn = dtDataTable.Rows(0)
							End If
						End Using
					End Using
				End Using
				cnConnection.Close()
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShipping.GetDataRow: Error retrieving data from table ""Shipping"": " & ex.Message, ex)
		End Try

		Return drReturn
	End Function

	''' <summary>
	''' Retrieves all records from the "Shipping" table.
	''' </summary>
	Friend Shared Function GetDataTable() As clsDtShipping

		' Assigned only inside the Try, and any failure rethrows, so the Return below is reached
		' only after the table has been filled.
		Dim dtReturn As clsDtShipping

		Try
			Const strSql As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"

			Using cnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnConnection.Open()
				Using cmCommand As New SqlCommand(strSql, cnConnection)
					cmCommand.CommandTimeout = 15
					Using adDataAdapter As New SqlDataAdapter(cmCommand)
						' Created outside any Using because ownership passes to the caller; when
						' Shipping has no rows, an empty table is returned, not Nothing.
						dtReturn = New clsDtShipping
						adDataAdapter.Fill(dtReturn)
					End Using
				End Using
				cnConnection.Close()
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShipping.GetDataTable: Error retrieving data from table ""Shipping"": " & ex.Message, ex)
		End Try

		Return dtReturn
	End Function

	''' <summary>
	''' Retrieves all records from the "Shipping" table and sorts them by the specified field(s).
	''' </summary>
	''' <remarks>
	''' The strOrderBy parameter should be a string containing a comma-separated list of field
	''' names to use for sorting.  It should properly handle the "ASC" and "DESC" keywords to
	''' specify if the sort is ascending or descending.
	''' </remarks>
	Friend Shared Function GetDataTableSort( _
		ByVal strOrderBy As String _
	) As clsDtShipping

		Dim dtReturn As clsDtShipping

		Try
			' Appending "" turns a Nothing argument into an empty string, which then fails the
			' pattern as a single empty part, so an order list is required. Each comma-separated
			' part is checked on its own.
			For Each strOrderPart As String In CStr(strOrderBy & "").Split(","c)
				' Each part must be a single column name made of letters, digits or underscores,
				' optionally in brackets, followed by an optional ASC or DESC in any case. For
				' example, "Name DESC, [ID]" passes, while "Name DESC NULLS" or a part containing
				' a semicolon fails.
				If Not Regex.IsMatch(strOrderPart, "^\s*\[?[A-Za-z0-9_]+\]?(\s+(ASC|DESC))?\s*$", RegexOptions.IgnoreCase) Then
					Throw New ApplicationException("Invalid sort expression: " & strOrderPart)
				End If
			Next

			' strOrderBy is joined into the SQL text because ORDER BY columns cannot be passed as
			' parameters, which is why the pattern check above must run first. A name that passes
			' the check but is not a column fails at the server and is wrapped like any other
			' error.
			Dim strSql As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping] ORDER BY " & strOrderBy

			Using cnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnConnection.Open()
				Using cmCommand As New SqlCommand(strSql, cnConnection)
					cmCommand.CommandTimeout = 15
					Using adDataAdapter As New SqlDataAdapter(cmCommand)
						dtReturn = New clsDtShipping
						adDataAdapter.Fill(dtReturn)
					End Using
				End Using
				cnConnection.Close()
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShipping.GetDataTable: Error retrieving data from table ""Shipping"": " & ex.Message, ex)
		End Try

		Return dtReturn
	End Function

	''' <summary>
	''' Retrieves all records from the "Shipping" table that match the provided parameters.
	''' </summary>
	Friend Shared Function GetDataTable( _
		ByVal ParamArray aspParams() As SqlParameter _
	) As clsDtShipping

		' Uses the same equality filter as the parameterized GetDataRow but returns every matching
		' row; with no parameters, it returns the whole table.
		Dim dtReturn As clsDtShipping

		Try
			Dim liWhereClauses As New List(Of String)
			For Each spParam As SqlParameter In aspParams
				If Not spParam.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				End If
				liWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next

			Dim strSql As String = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"
			If liWhereClauses.Count > 0 Then
				strSql &= " WHERE " & Join(liWhereClauses.ToArray(), " AND ")
			End If

			Using cnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
				cnConnection.Open()
				Using cmCommand As New SqlCommand(strSql, cnConnection)
					cmCommand.CommandTimeout = 15
					' The parameters must be added before Fill, since the adapter runs this
					' command as its SelectCommand.
					cmCommand.Parameters.AddRange(aspParams)
					Using adDataAdapter As New SqlDataAdapter(cmCommand)
						dtReturn = New clsDtShipping
						adDataAdapter.Fill(dtReturn)
					End Using
				End Using
				cnConnection.Close()
			End Using

		Catch exThread As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbShipping.GetDataTable: Error retrieving data from table ""Shipping"": " & ex.Message, ex)
		End Try

		Return dtReturn
	End Function

End Class
