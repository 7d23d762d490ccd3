Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbNORLELIA_AccountHistory

#Region " Data Access Methods "

	''' <summary>
	''' This method returns a strongly typed DataSet with a list of records from specific
	''' fields ordered by the fields in the order by list.
	''' </summary>
	''' <param name="strOrderBy">Comma delimited list of field names to order the data returned</param>
	''' <returns></returns>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String _
			) As clsDsNORLELIA_AccountHistory
		' Returns every row ordered by strOrderBy. The list is checked and then placed straight
		' into the SQL text, because ORDER BY column names cannot be passed as parameters.
		Try
			' Only a comma-separated list of column names, each optionally followed by ASC or
			' DESC, passes. So "[Time] DESC, ID" is accepted, while quotes, semicolons, dashes,
			' parentheses or extra words are refused before any SQL is built. A list of Nothing
			' skips the check, and an empty list leaves the ORDER BY out.
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$", RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid ORDER BY list: " & strOrderBy)
			End If

			' Every method here selects the same thirty columns in the same order, so a column
			' change has to be made in each of them.
			Dim strSql As String = "SELECT" _
			 & " [ID]" _
			 & ", [CashierID]" _
			 & ", [CustomerID]" _
			 & ", [TransactionNumber]" _
			 & ", [TransactionType]" _
			 & ", [Time]" _
			 & ", [AccountNumber]" _
			 & ", [ExpiryDate]" _
			 & ", [Amount]" _
			 & ", [Gratuity]" _
			 & ", [CashBack]" _
			 & ", [Street]" _
			 & ", [Zip]" _
			 & ", [ResultCode]" _
			 & ", [AVSResultCode]" _
			 & ", [CVVResultCode]" _
			 & ", [CustomText1]" _
			 & ", [CustomText2]" _
			 & ", [CustomText3]" _
			 & ", [CustomText4]" _
			 & ", [CustomText5]" _
			 & ", [CustomNumber1]" _
			 & ", [CustomNumber2]" _
			 & ", [CustomNumber3]" _
			 & ", [CustomNumber4]" _
			 & ", [CustomNumber5]" _
			 & ", [CustomStatus]" _
			 & ", [Signature]" _
			 & ", [LastUpdated]" _
			 & ", [DBTimeStamp]" _
			 & " FROM [NORLELIA_AccountHistory]" _
			 & If(Trim(strOrderBy) = "", "", " ORDER BY " & strOrderBy)

			' Each call opens its own connection from Settings.RmsConnectionString. End Using
			' closes it even when Fill throws.
			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using cmCommand As New SqlCommand(strSql, scConnection)
					' Fifteen seconds is half the SqlCommand default of 30. A slower query raises
					' a timeout, which the catch below wraps.
					cmCommand.CommandTimeout = 15

					Using daDataAdapter As New SqlDataAdapter(cmCommand)
						GetDataSetSort = New clsDsNORLELIA_AccountHistory
						' Naming the source table makes Fill load the rows into the data set's
						' table of that name rather than one called "Table".
						daDataAdapter.Fill(GetDataSetSort, "NORLELIA_AccountHistory")
					End Using
				End Using

				scConnection.Close()
			End Using			' scConnection
		Catch ex As System.Threading.ThreadAbortException
			' A thread abort is passed on unwrapped. It would be raised again at the end of the
			' catch anyway, and this keeps it out of the ApplicationException below.
			Throw
		Catch ex As Exception
			' The original exception is kept as InnerException, and its message is copied into the
			' new text.
			Throw New ApplicationException( _
			 "clsDbNORLELIA_AccountHistory.GetDataSet: Error retrieving data from table ""NORLELIA_AccountHistory" _
			 & """: " & ex.Message, ex)
		End Try
	End Function	' GetDataSetSort


	''' <summary>
	''' This method returns a strongly typed DataSet with a list of records meeting the 
	''' provided criteria.
	''' </summary>
	''' <param name="aspParams">Variable length array of SqlParameter values. Each element must correspond
	''' to a field in the table.</param>
	''' <remarks>DataAccess\Templates\Vb\Default\DataMethods.vb.xsl</remarks>
	Friend Shared Function GetDataSet( _
	 ByVal ParamArray aspParams() As SqlParameter _
			) As clsDsNORLELIA_AccountHistory

		Try
			Dim alCriteria As New Generic.List(Of String)

			Dim strSql As String = "SELECT" _
			 & " [ID]" _
			 & ", [CashierID]" _
			 & ", [CustomerID]" _
			 & ", [TransactionNumber]" _
			 & ", [TransactionType]" _
			 & ", [Time]" _
			 & ", [AccountNumber]" _
			 & ", [ExpiryDate]" _
			 & ", [Amount]" _
			 & ", [Gratuity]" _
			 & ", [CashBack]" _
			 & ", [Street]" _
			 & ", [Zip]" _
			 & ", [ResultCode]" _
			 & ", [AVSResultCode]" _
			 & ", [CVVResultCode]" _
			 & ", [CustomText1]" _
			 & ", [CustomText2]" _
			 & ", [CustomText3]" _
			 & ", [CustomText4]" _
			 & ", [CustomText5]" _
			 & ", [CustomNumber1]" _
			 & ", [CustomNumber2]" _
			 & ", [CustomNumber3]" _
			 & ", [CustomNumber4]" _
			 & ", [CustomNumber5]" _
			 & ", [CustomStatus]" _
			 & ", [Signature]" _
			 & ", [LastUpdated]" _
			 & ", [DBTimeStamp]" _
			 & " FROM [NORLELIA_AccountHistory]"

			' Add the WHERE criteria
			For Each sp As SqlParameter In aspParams
				' The name is used twice, as column and as placeholder, so "@CustomerID" yields
				' "[CustomerID] = @CustomerID". A name without "@" is refused before any SQL runs.
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' Trim strips "@" from both ends of the name. The rest is bracketed as the column
				' name and must match a column of the table.
				alCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			' With no parameters there is no WHERE, and every row in the table is returned.
			If alCriteria.Count > 0 Then
				' Criteria are joined with AND, so a row must match every parameter.
				strSql &= " WHERE " & Join(alCriteria.ToArray, " AND ")
			End If

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using cmCommand As New SqlCommand(strSql, scConnection)
					cmCommand.CommandTimeout = 15
					' These supply the values for the names written into the WHERE text. A
					' SqlParameter belongs to only one command's collection, so callers pass
					' objects not already added to another command.
					cmCommand.Parameters.AddRange(aspParams)

					Using daDataAdapter As New SqlDataAdapter(cmCommand)
						GetDataSet = New clsDsNORLELIA_AccountHistory
						daDataAdapter.Fill(GetDataSet, "NORLELIA_AccountHistory")
					End Using
				End Using

				scConnection.Close()
			End Using			' scConnection
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbNORLELIA_AccountHistory.GetDataSet: Error retrieving data from table ""NORLELIA_AccountHistory" _
			 & """: " & ex.Message, ex)
		End Try
	End Function	' GetDataSet


	''' <summary>
	''' This method returns a strongly typed DataSet with a list of records meeting the provided
	''' criteria ordered by the fields in the order by list. Records returned match all of the parameters passed in.
	''' </summary>
	''' <param name="strOrderBy">Comma delimited list of field names to order the data returned</param>
	''' <param name="aspParams">Variable length array of SqlParameter values. Each element must correspond
	''' to a field in the table.</param>
	''' <remarks>DataAccess\Templates\Vb\Default\DataMethods.vb.xsl</remarks>
	Friend Shared Function GetDataSetSort( _
	 ByVal strOrderBy As String, _
	 ByVal ParamArray aspParams() As SqlParameter _
			) As clsDsNORLELIA_AccountHistory
		' Combines the filter of GetDataSet with the checked ORDER BY list of GetDataSetSort.
		Try
			Dim alCriteria As New Generic.List(Of String)

			Dim strSql As String = "SELECT" _
			 & " [ID]" _
			 & ", [CashierID]" _
			 & ", [CustomerID]" _
			 & ", [TransactionNumber]" _
			 & ", [TransactionType]" _
			 & ", [Time]" _
			 & ", [AccountNumber]" _
			 & ", [ExpiryDate]" _
			 & ", [Amount]" _
			 & ", [Gratuity]" _
			 & ", [CashBack]" _
			 & ", [Street]" _
			 & ", [Zip]" _
			 & ", [ResultCode]" _
			 & ", [AVSResultCode]" _
			 & ", [CVVResultCode]" _
			 & ", [CustomText1]" _
			 & ", [CustomText2]" _
			 & ", [CustomText3]" _
			 & ", [CustomText4]" _
			 & ", [CustomText5]" _
			 & ", [CustomNumber1]" _
			 & ", [CustomNumber2]" _
			 & ", [CustomNumber3]" _
			 & ", [CustomNumber4]" _
			 & ", [CustomNumber5]" _
			 & ", [CustomStatus]" _
			 & ", [Signature]" _
			 & ", [LastUpdated]" _
			 & ", [DBTimeStamp]" _
			 & " FROM [NORLELIA_AccountHistory]"

			' Add the WHERE criteria
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				alCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			If alCriteria.Count > 0 Then
				strSql &= " WHERE " & Join(alCriteria.ToArray, " AND ")
			End If

			' This check runs after the WHERE text is built but before the connection opens, so a
			' bad list fails without a database round trip.
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$", RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid ORDER BY list: " & strOrderBy)
			End If
			' ORDER BY must follow WHERE, so it is appended last.
			If Trim(strOrderBy) <> "" Then strSql &= " ORDER BY " & strOrderBy

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using cmCommand As New SqlCommand(strSql, scConnection)
					cmCommand.CommandTimeout = 15
					cmCommand.Parameters.AddRange(aspParams)

					Using daDataAdapter As New SqlDataAdapter(cmCommand)
						GetDataSetSort = New clsDsNORLELIA_AccountHistory
						daDataAdapter.Fill(GetDataSetSort, "NORLELIA_AccountHistory")
					End Using
				End Using

				scConnection.Close()
			End Using			' scConnection
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbNORLELIA_AccountHistory.GetDataSet: Error retrieving data from table ""NORLELIA_AccountHistory" _
			 & """: " & ex.Message, ex)
		End Try
	End Function	' GetDataSetSort


	''' <summary>
	''' This method returns a strongly typed DataSet with a list of records meeting the 
	''' provided criteria.
	''' </summary>
	''' <param name="aspParams">Variable length array of SqlParameter values. Each element must correspond
	''' to a field in the table.</param>
	Friend Shared Function GetDataSetLike( _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsNORLELIA_AccountHistory
		' Like GetDataSet, except that string parameters are matched with LIKE.
		Try
			Dim alCriteria As New Generic.List(Of String)

			Dim strSql As String = "SELECT" _
			 & " [ID]" _
			 & ", [CashierID]" _
			 & ", [CustomerID]" _
			 & ", [TransactionNumber]" _
			 & ", [TransactionType]" _
			 & ", [Time]" _
			 & ", [AccountNumber]" _
			 & ", [ExpiryDate]" _
			 & ", [Amount]" _
			 & ", [Gratuity]" _
			 & ", [CashBack]" _
			 & ", [Street]" _
			 & ", [Zip]" _
			 & ", [ResultCode]" _
			 & ", [AVSResultCode]" _
			 & ", [CVVResultCode]" _
			 & ", [CustomText1]" _
			 & ", [CustomText2]" _
			 & ", [CustomText3]" _
			 & ", [CustomText4]" _
			 & ", [CustomText5]" _
			 & ", [CustomNumber1]" _
			 & ", [CustomNumber2]" _
			 & ", [CustomNumber3]" _
			 & ", [CustomNumber4]" _
			 & ", [CustomNumber5]" _
			 & ", [CustomStatus]" _
			 & ", [Signature]" _
			 & ", [LastUpdated]" _
			 & ", [DBTimeStamp]" _
			 & " FROM [NORLELIA_AccountHistory]"

			' Add the WHERE criteria
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' String values use LIKE, so the caller supplies any % or _ wildcards: "12%" on
				' @Street matches streets starting with "12", and a value with no wildcard behaves
				' much like equality. Other values, including DBNull, use "=", and "= NULL"
				' matches no row under the default ANSI_NULLS setting.
				If TypeOf sp.Value Is String Then
					alCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					alCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next
			If alCriteria.Count > 0 Then
				strSql &= " WHERE " & Join(alCriteria.ToArray, " AND ")
			End If

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using cmCommand As New SqlCommand(strSql, scConnection)
					cmCommand.CommandTimeout = 15
					cmCommand.Parameters.AddRange(aspParams)

					Using daDataAdapter As New SqlDataAdapter(cmCommand)
						GetDataSetLike = New clsDsNORLELIA_AccountHistory
						daDataAdapter.Fill(GetDataSetLike, "NORLELIA_AccountHistory")
					End Using
				End Using

				scConnection.Close()
			End Using			' scConnection
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbNORLELIA_AccountHistory.GetDataSet: Error retrieving data from table ""NORLELIA_AccountHistory" _
			 & """: " & ex.Message, ex)
		End Try
	End Function	' GetDataSetLike


	''' <summary>
	''' This method returns a strongly typed DataSet with a list of records meeting the provided
	''' criteria ordered by the fields in the order by list. Records returned match all of the parameters passed in.
	''' </summary>
	''' <param name="strOrderBy">Comma delimited list of field names to order the data returned</param>
	''' <param name="aspParams">Variable length array of SqlParameter values. Each element must correspond
	''' to a field in the table.</param>
	''' <remarks>DataAccess\Templates\Vb\Default\DataMethods.vb.xsl</remarks>
	Friend Shared Function GetDataSetLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal ParamArray aspParams() As SqlParameter _
			) As clsDsNORLELIA_AccountHistory
		Try
			Dim alCriteria As New Generic.List(Of String)

			Dim strSql As String = "SELECT" _
			 & " [ID]" _
			 & ", [CashierID]" _
			 & ", [CustomerID]" _
			 & ", [TransactionNumber]" _
			 & ", [TransactionType]" _
			 & ", [Time]" _
			 & ", [AccountNumber]" _
			 & ", [ExpiryDate]" _
			 & ", [Amount]" _
			 & ", [Gratuity]" _
			 & ", [CashBack]" _
			 & ", [Street]" _
			 & ", [Zip]" _
			 & ", [ResultCode]" _
			 & ", [AVSResultCode]" _
			 & ", [CVVResultCode]" _
			 & ", [CustomText1]" _
			 & ", [CustomText2]" _
			 & ", [CustomText3]" _
			 & ", [CustomText4]" _
			 & ", [CustomText5]" _
			 & ", [CustomNumber1]" _
			 & ", [CustomNumber2]" _
			 & ", [CustomNumber3]" _
			 & ", [CustomNumber4]" _
			 & ", [CustomNumber5]" _
			 & ", [CustomStatus]" _
			 & ", [Signature]" _
			 & ", [LastUpdated]" _
			 & ", [DBTimeStamp]" _
			 & " FROM [NORLELIA_AccountHistory]"

			' Add the WHERE criteria
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				' Same LIKE rule as GetDataSetLike: any wildcards come from the value itself.
				If TypeOf sp.Value Is String Then
					alCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					alCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next
			If alCriteria.Count > 0 Then
				strSql &= " WHERE " & Join(alCriteria.ToArray, " AND ")
			End If

			' Same check as GetDataSetSort, applied after the WHERE text and before the
			' connection opens.
			If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$", RegexOptions.IgnoreCase) Then
				Throw New ApplicationException("Invalid ORDER BY list: " & strOrderBy)
			End If
			If Trim(strOrderBy) <> "" Then strSql &= " ORDER BY " & strOrderBy

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using cmCommand As New SqlCommand(strSql, scConnection)
					cmCommand.CommandTimeout = 15
					cmCommand.Parameters.AddRange(aspParams)

					Using daDataAdapter As New SqlDataAdapter(cmCommand)
						GetDataSetLikeSort = New clsDsNORLELIA_AccountHistory
						daDataAdapter.Fill(GetDataSetLikeSort, "NORLELIA_AccountHistory")
					End Using
				End Using

				scConnection.Close()
			End Using			' scConnection
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbNORLELIA_AccountHistory.GetDataSet: Error retrieving data from table ""NORLELIA_AccountHistory" _
			 & """: " & ex.Message, ex)
		End Try
	End Function	' GetDataSetLikeSort


	''' <summary>
	''' This method returns a strongly typed DataSet with all records using the clsDsNORLELIA_AccountHistory DataSet.
	''' </summary>
	Friend Shared Function GetRecord() As clsDsNORLELIA_AccountHistory
		' No filter is applied here, so the result holds every row of the table.
		Try

			Dim strSql As String = "SELECT" _
			 & " [ID]" _
			 & ", [CashierID]" _
			 & ", [CustomerID]" _
			 & ", [TransactionNumber]" _
			 & ", [TransactionType]" _
			 & ", [Time]" _
			 & ", [AccountNumber]" _
			 & ", [ExpiryDate]" _
			 & ", [Amount]" _
			 & ", [Gratuity]" _
			 & ", [CashBack]" _
			 & ", [Street]" _
			 & ", [Zip]" _
			 & ", [ResultCode]" _
			 & ", [AVSResultCode]" _
			 & ", [CVVResultCode]" _
			 & ", [CustomText1]" _
			 & ", [CustomText2]" _
			 & ", [CustomText3]" _
			 & ", [CustomText4]" _
			 & ", [CustomText5]" _
			 & ", [CustomNumber1]" _
			 & ", [CustomNumber2]" _
			 & ", [CustomNumber3]" _
			 & ", [CustomNumber4]" _
			 & ", [CustomNumber5]" _
			 & ", [CustomStatus]" _
			 & ", [Signature]" _
			 & ", [LastUpdated]" _
			 & ", [DBTimeStamp]" _
			 & " FROM [NORLELIA_AccountHistory]"

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using cmCommand As New SqlCommand(strSql, scConnection)
					cmCommand.CommandTimeout = 15
					' There are no parameters to set in this case

					Using daDataAdapter As New SqlDataAdapter(cmCommand)
						GetRecord = New clsDsNORLELIA_AccountHistory
						daDataAdapter.Fill(GetRecord, "NORLELIA_AccountHistory")
					End Using
				End Using

				scConnection.Close()
			End Using			' scConnection
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbNORLELIA_AccountHistory.GetRecord: Error retrieving data from table ""NORLELIA_AccountHistory" _
			 & """: " & ex.Message, ex)
		End Try
	End Function	' GetRecord


	''' <summary>
	''' This method returns a strongly typed DataSet with a list of records meeting the 
	''' provided criteria.
	''' </summary>
	''' <param name="aspParams">Variable length array of SqlParameter values. Each element must correspond
	''' to a field in the table.</param>
	''' <remarks>DataAccess\Templates\Vb\Default\DataMethods.vb.xsl</remarks>
	Friend Shared Function GetRecord( _
	 ByVal ParamArray aspParams() As SqlParameter _
 ) As clsDsNORLELIA_AccountHistory
		' Same query as GetDataSet. The result is a data set that may hold zero, one or many rows.
		Try
			Dim alCriteria As New Generic.List(Of String)

			Dim strSql As String = "SELECT" _
			 & " [ID]" _
			 & ", [CashierID]" _
			 & ", [CustomerID]" _
			 & ", [TransactionNumber]" _
			 & ", [TransactionType]" _
			 & ", [Time]" _
			 & ", [AccountNumber]" _
			 & ", [ExpiryDate]" _
			 & ", [Amount]" _
			 & ", [Gratuity]" _
			 & ", [CashBack]" _
			 & ", [Street]" _
			 & ", [Zip]" _
			 & ", [ResultCode]" _
			 & ", [AVSResultCode]" _
			 & ", [CVVResultCode]" _
			 & ", [CustomText1]" _
			 & ", [CustomText2]" _
			 & ", [CustomText3]" _
			 & ", [CustomText4]" _
			 & ", [CustomText5]" _
			 & ", [CustomNumber1]" _
			 & ", [CustomNumber2]" _
			 & ", [CustomNumber3]" _
			 & ", [CustomNumber4]" _
			 & ", [CustomNumber5]" _
			 & ", [CustomStatus]" _
			 & ", [Signature]" _
			 & ", [LastUpdated]" _
			 & ", [DBTimeStamp]" _
			 & " FROM [NORLELIA_AccountHistory]"

			' Add the WHERE criteria
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				alCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
			Next
			If alCriteria.Count > 0 Then
				strSql &= " WHERE " & Join(alCriteria.ToArray, " AND ")
			End If

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using cmCommand As New SqlCommand(strSql, scConnection)
					cmCommand.CommandTimeout = 15
					cmCommand.Parameters.AddRange(aspParams)

					Using daDataAdapter As New SqlDataAdapter(cmCommand)
						GetRecord = New clsDsNORLELIA_AccountHistory
						daDataAdapter.Fill(GetRecord, "NORLELIA_AccountHistory")
					End Using
				End Using

				scConnection.Close()
			End Using			' scConnection
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbNORLELIA_AccountHistory.GetRecord: Error retrieving data from table ""NORLELIA_AccountHistory" _
			 & """: " & ex.Message, ex)
		End Try
	End Function	' GetRecord


	''' <summary>
	''' This method returns a strongly typed DataSet with a list of records meeting the 
	''' provided criteria.
	''' </summary>
	''' <param name="aspParams">Variable length array of SqlParameter values. Each element must correspond
	''' to a field in the table.</param>
	Friend Shared Function GetRecordLike( _
	 ByVal ParamArray aspParams() As SqlParameter _
	 ) As clsDsNORLELIA_AccountHistory
		' Same rules as GetDataSetLike, with string values compared by LIKE.
		Try
			Dim alCriteria As New Generic.List(Of String)

			Dim strSql As String = "SELECT" _
			 & " [ID]" _
			 & ", [CashierID]" _
			 & ", [CustomerID]" _
			 & ", [TransactionNumber]" _
			 & ", [TransactionType]" _
			 & ", [Time]" _
			 & ", [AccountNumber]" _
			 & ", [ExpiryDate]" _
			 & ", [Amount]" _
			 & ", [Gratuity]" _
			 & ", [CashBack]" _
			 & ", [Street]" _
			 & ", [Zip]" _
			 & ", [ResultCode]" _
			 & ", [AVSResultCode]" _
			 & ", [CVVResultCode]" _
			 & ", [CustomText1]" _
			 & ", [CustomText2]" _
			 & ", [CustomText3]" _
			 & ", [CustomText4]" _
			 & ", [CustomText5]" _
			 & ", [CustomNumber1]" _
			 & ", [CustomNumber2]" _
			 & ", [CustomNumber3]" _
			 & ", [CustomNumber4]" _
			 & ", [CustomNumber5]" _
			 & ", [CustomStatus]" _
			 & ", [Signature]" _
			 & ", [LastUpdated]" _
			 & ", [DBTimeStamp]" _
			 & " FROM [NORLELIA_AccountHistory]"

			' Add the WHERE criteria
			For Each sp As SqlParameter In aspParams
				If Not sp.ParameterName.StartsWith("@") Then
					Throw New ApplicationException( _
					 "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
				End If
				If TypeOf sp.Value Is String Then
					alCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
				Else
					alCriteria.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
				End If
			Next
			If alCriteria.Count > 0 Then
				strSql &= " WHERE " & Join(alCriteria.ToArray, " AND ")
			End If

			Using scConnection As New SqlConnection(Settings.RmsConnectionString)
				scConnection.Open()

				Using cmCommand As New SqlCommand(strSql, scConnection)
					cmCommand.CommandTimeout = 15
					cmCommand.Parameters.AddRange(aspParams)

					Using daDataAdapter As New SqlDataAdapter(cmCommand)
						GetRecordLike = New clsDsNORLELIA_AccountHistory
						daDataAdapter.Fill(GetRecordLike, "NORLELIA_AccountHistory")
					End Using
				End Using

				scConnection.Close()
			End Using			' scConnection
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbNORLELIA_AccountHistory.GetRecord: Error retrieving data from table ""NORLELIA_AccountHistory" _
			 & """: " & ex.Message, ex)
		End Try
	End Function	' GetRecordLike


	''' <summary>
	''' This method returns a single reference to a strongly typed DataRow: the first row read from the table.
	''' </summary>
	''' <remarks>DataAccess\Templates\Vb\Default\DataMethods.vb.xsl</remarks>
	Friend Shared Function GetDataRow( _
	 ByVal scConnection As SqlConnection _
			) As clsDbNORLELIA_AccountHistory.clsDrNORLELIA_AccountHistory

		' Stays Nothing when the table is empty, so callers check for Nothing before using the
		' row.
		Dim drReturn As clsDbNORLELIA_AccountHistory.clsDrNORLELIA_AccountHistory = Nothing
		Try

			Dim strSql As String = "SELECT" _
			 & " [ID]" _
			 & ", [CashierID]" _
			 & ", [CustomerID]" _
			 & ", [TransactionNumber]" _
			 & ", [TransactionType]" _
			 & ", [Time]" _
			 & ", [AccountNumber]" _
			 & ", [ExpiryDate]" _
			 & ", [Amount]" _
			 & ", [Gratuity]" _
			 & ", [CashBack]" _
			 & ", [Street]" _
			 & ", [Zip]" _
			 & ", [ResultCode]" _
			 & ", [AVSResultCode]" _
			 & ", [CVVResultCode]" _
			 & ", [CustomText1]" _
			 & ", [CustomText2]" _
			 & ", [CustomText3]" _
			 & ", [CustomText4]" _
			 & ", [CustomText5]" _
			 & ", [CustomNumber1]" _
			 & ", [CustomNumber2]" _
			 & ", [CustomNumber3]" _
			 & ", [CustomNumber4]" _
			 & ", [CustomNumber5]" _
			 & ", [CustomStatus]" _
			 & ", [Signature]" _
			 & ", [LastUpdated]" _
			 & ", [DBTimeStamp]" _
			 & " FROM [NORLELIA_AccountHistory]"

			' The caller owns the connection, and it is neither opened nor closed here. Fill opens
			' a closed connection for the read and closes it again, and leaves an open one open.
			Using cmCommand As New SqlCommand(strSql, scConnection)
				cmCommand.CommandTimeout = 15

				Using daDataAdapter As New SqlDataAdapter(cmCommand)
					' With no WHERE or ORDER BY, the whole table is read to keep one row, and SQL
					' Server does not define which row comes first.
					Using dt As New clsDbNORLELIA_AccountHistory.clsDtNORLELIA_AccountHistory
						daDataAdapter.Fill(dt)
						If dt.Rows.Count > 0 Then
							' The cast holds because the typed table creates its rows as
							' clsDrNORLELIA_AccountHistory.
							drReturn = CType(dt.Rows(0), clsDbNORLELIA_AccountHistory.clsDrNORLELIA_AccountHistory)
						End If
					End Using
				End Using
			End Using
		Catch ex As System.Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException( _
			 "clsDbNORLELIA_AccountHistory.GetDataRow: Error retrieving data from table ""NORLELIA_AccountHistory" _
			 & """: " & ex.Message, ex)
		End Try
		Return drReturn
	End Function	' GetDataRow


#End Region

End Class	' clsDbNORLELIA_AccountHistory
